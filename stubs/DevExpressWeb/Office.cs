// Stand-in for DevExpress's ASP.NET office controls (spreadsheet, rich-text editor, HTML editor, scheduler, report
// viewer, chart) and their document manager: plain controls that render their holder and keep the documents the code
// opens by id; no editing engine runs in the browser.
using System;
using System.Collections.Generic;
using System.Web.UI;
using DevExpress.Web;


namespace DevExpress.Web.Office
{
    public class DocumentSavingEventArgs : EventArgs
    {
        public DocumentSavingEventArgs(string documentId) { DocumentID = documentId; }
        public string DocumentID { get; }
        public bool Handled { get; set; }
    }
    public delegate void DocumentSavingEventHandler(IDocumentInfo documentInfo, DocumentSavingEventArgs e);
    public static class DocumentManager
    {
        static readonly HashSet<string> open = new HashSet<string>();
        public static event DocumentSavingEventHandler AutoSaving;
        internal static void Opened(string id) { lock (open) open.Add(id); }
        public static void CloseDocument(string documentId) { lock (open) open.Remove(documentId); }
        public static void CloseAllDocuments() { lock (open) open.Clear(); }
        public static bool IsOpen(string documentId) { lock (open) return open.Contains(documentId); }
        internal static void RaiseAutoSaving(IDocumentInfo doc) { AutoSaving?.Invoke(doc, new DocumentSavingEventArgs(doc.DocumentId)); }
        // An editor's open document as hidden fields (its id, format and bytes), and in a text area where it is text.
        internal static void Render(System.Web.UI.HtmlTextWriter writer, string uniqueId, string id, object format, byte[] content, bool text)
        {
            foreach (var f in new[] { new[] { "$Id", id }, new[] { "$Fmt", Convert.ToString(format) }, new[] { "$B64", content == null ? "" : Convert.ToBase64String(content) } })
            {
                writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Type, "hidden");
                writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Name, uniqueId + f[0]);
                writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Value, f[1] ?? "");
                writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Input);
                writer.RenderEndTag();
            }
            if (!text) return;
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Name, uniqueId + "$Text");
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Rows, "20");
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Cols, "100");
            writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Textarea);
            writer.WriteEncodedText(content == null ? "" : System.Text.Encoding.UTF8.GetString(content));
            writer.RenderEndTag();
        }
    }
}

namespace DevExpress.Web.ASPxSpreadsheet
{
    /// <summary>The spreadsheet editor: the opened document's bytes are kept; Save hands them to the auto-saving handler.</summary>
    public class ASPxSpreadsheet : ASPxWebControl, System.Web.UI.IPostBackEventHandler
    {
        public byte[] Content { get; private set; }
        public object DocumentFormat { get; private set; }
        public string DocumentId { get; set; }
        public string WorkDirectory { get; set; }
        /// <summary>
        /// This workbook is an empty one of its own, not the opened document, and Open and New
        /// never touch it. In DevExpress, Document is the document loaded in the editor.
        /// </summary>
        public DevExpress.Spreadsheet.Workbook Document { get; } = new DevExpress.Spreadsheet.Workbook();
        public void Open(string documentId, object format, Func<byte[]> content) { DocumentId = documentId; DocumentFormat = format; Content = content(); Office.DocumentManager.Opened(documentId); }
        public void New() { Content = null; }
        public void Save() { Office.DocumentManager.RaiseAutoSaving(new Office.SpreadsheetDocumentInfo { DocumentId = DocumentId, Modified = true, Content = Content }); }
        /// <summary>
        /// The format is ignored, so the bytes come back as they were opened or posted. DevExpress
        /// writes the copy in the format asked for.
        /// </summary>
        public byte[] SaveCopy(object format) { return Content; }
        public void SaveCopy(System.IO.Stream stream, object format) { if (Content != null) stream.Write(Content, 0, Content.Length); }
        // The opened document goes to the browser and back with each post-back (its id, format and bytes); no cell editing
        // runs here, but a CSV sheet is edited as text in a text area.
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var form = Page == null || !Page.IsPostBack ? null : Page.Request.Form;
            if (form == null || form[UniqueID + "$Id"] == null) return;
            DocumentId = form[UniqueID + "$Id"];
            string fmt = form[UniqueID + "$Fmt"];
            if (DocumentFormat == null && !string.IsNullOrEmpty(fmt)) DocumentFormat = fmt;
            Content = IsText ? System.Text.Encoding.UTF8.GetBytes(form[UniqueID + "$Text"] ?? "") : Convert.FromBase64String(form[UniqueID + "$B64"] ?? "");
        }
        bool IsText { get { return Convert.ToString(DocumentFormat) == "Csv"; } }
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer) { Office.DocumentManager.Render(writer, UniqueID, DocumentId, DocumentFormat, Content, IsText); }
        /// <summary>
        /// The format is left null here, where DevExpress takes it from the file's extension. As a
        /// result, a .csv file opened this way is not shown in the text area.
        /// </summary>
        public void Open(string path) { Open(path, null, () => System.IO.File.ReadAllBytes(path)); }
        public event CallbackEventHandlerBase Callback;
        public void RaisePostBackEvent(string eventArgument) { Callback?.Invoke(this, new CallbackEventArgsBase(eventArgument)); }
    }
}

namespace DevExpress.Web.ASPxRichEdit
{
    public class RichEditClientSideEvents : ClientSideEvents { }
    public class RichEditBehaviorSettings { public DevExpress.XtraRichEdit.DocumentCapability FullScreen { get; set; } }
    public class RichEditSettings { public RichEditBehaviorSettings Behavior { get; } = new RichEditBehaviorSettings(); }
    /// <summary>The rich-text editor: the opened document's bytes are kept; Save hands them to the auto-saving handler.</summary>
    public class ASPxRichEdit : ASPxWebControl, System.Web.UI.IPostBackEventHandler
    {
        public new RichEditClientSideEvents ClientSideEvents { get; } = new RichEditClientSideEvents();
        public byte[] Content { get; private set; }
        public object DocumentFormat { get; private set; }
        public string DocumentId { get; set; }
        public string WorkDirectory { get; set; }
        public RichEditSettings Settings { get; } = new RichEditSettings();
        public void Open(string documentId, object format, Func<byte[]> content) { DocumentId = documentId; DocumentFormat = format; Content = content(); Office.DocumentManager.Opened(documentId); }
        public void New() { Content = null; }
        public void Save() { Office.DocumentManager.RaiseAutoSaving(new Office.RichEditDocumentInfo { DocumentId = DocumentId, Modified = true, Content = Content }); }
        /// <summary>
        /// As in the spreadsheet stub, the format is ignored and the kept bytes are returned
        /// unchanged.
        /// </summary>
        public byte[] SaveCopy(object format) { return Content; }
        public void SaveCopy(System.IO.Stream stream, object format) { if (Content != null) stream.Write(Content, 0, Content.Length); }
        // The opened document goes to the browser and back with each post-back (its id, format and bytes); a document in a
        // text format (plain text, HTML, RTF) is edited as text in a text area.
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var form = Page == null || !Page.IsPostBack ? null : Page.Request.Form;
            if (form == null || form[UniqueID + "$Id"] == null) return;
            DocumentId = form[UniqueID + "$Id"];
            string fmt = form[UniqueID + "$Fmt"];
            if (DocumentFormat == null && !string.IsNullOrEmpty(fmt)) DocumentFormat = fmt;
            Content = IsText ? System.Text.Encoding.UTF8.GetBytes(form[UniqueID + "$Text"] ?? "") : Convert.FromBase64String(form[UniqueID + "$B64"] ?? "");
        }
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer) { Office.DocumentManager.Render(writer, UniqueID, DocumentId, DocumentFormat, Content, IsText); }
        bool IsText { get { string f = Convert.ToString(DocumentFormat); return f == "" || f == "PlainText" || f == "Html" || f == "Rtf"; } }
        /// <summary>
        /// The format is left null here, where DevExpress takes it from the extension.
        /// Convert.ToString(null) gives an empty string, so IsText holds and any file opened this
        /// way, binary or not, is edited as UTF-8 text.
        /// </summary>
        public void Open(string path) { Open(path, null, () => System.IO.File.ReadAllBytes(path)); }
        public event CallbackEventHandlerBase Callback;
        public void RaisePostBackEvent(string eventArgument) { Callback?.Invoke(this, new CallbackEventArgsBase(eventArgument)); }
    }
}

namespace DevExpress.Web.ASPxHtmlEditor
{
    public enum HtmlEditorImportFormat { Rtf, Docx, Mht, Odt, Txt, Doc, Html }
    public class HtmlEditorImageUploadSettings { public string UploadImageFolder { get; set; } public string UploadFolder { get; set; } }
    public class HtmlEditorInsertImageDialogSettings { public HtmlEditorImageUploadSettings SettingsImageUpload { get; } = new HtmlEditorImageUploadSettings(); }
    public class HtmlEditorDialogSettings { public HtmlEditorInsertImageDialogSettings InsertImageDialog { get; } = new HtmlEditorInsertImageDialogSettings(); }
    /// <summary>An HTML editor in its plainest form: its HTML in a text area, the text posted back kept as its Html.</summary>
    public class ASPxHtmlEditor : ASPxWebControl, System.Web.UI.IPostBackDataHandler
    {
        public string Html { get; set; }
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); if (Page != null) Page.RegisterRequiresPostBack(this); }
        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection) { if (postCollection[UniqueID] != null) Html = postCollection[UniqueID]; return false; }
        public void RaisePostDataChangedEvent() { }
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer)
        {
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Rows, "10");
            writer.AddAttribute(System.Web.UI.HtmlTextWriterAttribute.Cols, "80");
            writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Textarea);
            writer.WriteEncodedText(Html ?? "");
            writer.RenderEndTag();
        }
        public HtmlEditorDialogSettings SettingsDialogs { get; } = new HtmlEditorDialogSettings();
        public List<MenuItem> ContextMenuItems { get; } = new List<MenuItem>();
        public HtmlEditorImageUploadSettings SettingsImageUpload { get; } = new HtmlEditorImageUploadSettings();
        /// <summary>The document as the editor's content: HTML as it is, plain text encoded; other formats are not converted here.</summary>
        public void Import(HtmlEditorImportFormat format, System.IO.Stream stream, bool convertToHtml)
        {
            string text = new System.IO.StreamReader(stream).ReadToEnd();
            // Only Html and Txt give content, and Rtf, Docx, Odt, Mht and Doc leave Html empty.
            // DevExpress converts those formats to HTML. The convertToHtml flag is ignored.
            Html = format == HtmlEditorImportFormat.Html ? text : format == HtmlEditorImportFormat.Txt ? System.Web.HttpUtility.HtmlEncode(text) : "";
        }
        public void Import(string filePath, string contentFolder)
        {
            string ext = System.IO.Path.GetExtension(filePath).ToLowerInvariant();
            using (var s = System.IO.File.OpenRead(filePath))
                Import(ext == ".htm" || ext == ".html" ? HtmlEditorImportFormat.Html : ext == ".txt" ? HtmlEditorImportFormat.Txt : HtmlEditorImportFormat.Rtf, s, true);
        }
    }
}

namespace DevExpress.Web.ASPxScheduler
{
    public class AppointmentLabel { public System.Drawing.Color Color { get; set; } public string DisplayName { get; set; } }
    public class AppointmentStorage { public System.Collections.Generic.List<AppointmentLabel> Labels { get; } = new System.Collections.Generic.List<AppointmentLabel> { new AppointmentLabel(), new AppointmentLabel(), new AppointmentLabel(), new AppointmentLabel(), new AppointmentLabel(), new AppointmentLabel() }; }
    public class SchedulerStorage { public AppointmentStorage Appointments { get; } = new AppointmentStorage(); }
    public class TimeIntervalSettings { public bool AllDay { get; set; } }
    /// <summary>The calendar: appointments bound from a data source; its popup menus are plain menus.</summary>
    public class ASPxScheduler : ASPxWebControl
    {
        public SchedulerStorage Storage { get; } = new SchedulerStorage();
        public TimeIntervalSettings LimitInterval { get; } = new TimeIntervalSettings();
        /// <summary>
        /// The data source and member are only stored, and this stub renders no calendar or
        /// appointments. DevExpress draws them.
        /// </summary>
        public object AppointmentDataSource { get; set; }
        public string AppointmentDataMember { get; set; }
    }
    public class SchedulerPopupMenu : ASPxPopupMenu { public DevExpress.XtraScheduler.SchedulerMenuItemId Id { get; set; } }
    public class PopupMenuShowingEventArgs : EventArgs { public PopupMenuShowingEventArgs(SchedulerPopupMenu menu) { Menu = menu; } public SchedulerPopupMenu Menu { get; } }
    public class AppointmentFormEventArgs : EventArgs { public bool Cancel { get; set; } public DevExpress.XtraScheduler.Appointment Appointment { get; set; } }
}

namespace DevExpress.XtraReports.Web
{
    public class ASPxDocumentViewer : DevExpress.Web.ASPxWebControl
    {
        public object Report { get; set; }
        /// <summary>The report's text as a table: a row of each band's labels; a detail report's band once for each row of
        /// its data source, its labels' "[FIELD]"s and Text bindings read from that row.</summary>
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer)
        {
            var report = Report as DevExpress.XtraReports.UI.XtraReport;
            if (report == null) return;
            writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Table);
            RenderBands(writer, report.Bands, null);
            writer.RenderEndTag();
        }
        static void RenderBands(System.Web.UI.HtmlTextWriter writer, System.Collections.Generic.IEnumerable<DevExpress.XtraReports.UI.Band> bands, System.Data.DataRow row)
        {
            foreach (var band in bands)
            {
                var detail = band as DevExpress.XtraReports.UI.DetailReportBand;
                if (detail != null)
                {
                    var table = detail.DataSource as System.Data.DataTable;
                    if (table != null) foreach (System.Data.DataRow r in table.Rows) RenderBands(writer, detail.Bands, r);
                    continue;
                }
                writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Tr);
                foreach (var label in band.Controls) { writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Td); writer.WriteEncodedText(LabelText(label, row)); writer.RenderEndTag(); }
                writer.RenderEndTag();
            }
        }
        static string LabelText(DevExpress.XtraReports.UI.XRControl label, System.Data.DataRow row)
        {
            if (row == null) return label.Text ?? "";
            var bound = label.DataBindings.Find(b => b.PropertyName == "Text" && row.Table.Columns.Contains(b.DataMember));
            if (bound != null) return System.Convert.ToString(row[bound.DataMember]);
            return System.Text.RegularExpressions.Regex.Replace(label.Text ?? "", @"\[(\w+)\]", m => row.Table.Columns.Contains(m.Groups[1].Value) ? System.Convert.ToString(row[m.Groups[1].Value]) : m.Value);
        }
    }
}

namespace DevExpress.XtraCharts.Web
{
    /// <summary>The chart: its data bound by DataSource, rendered as a table of arguments and values; a printable link prints the same table.</summary>
    public class WebChartControl : DevExpress.Web.ASPxWebControl, DevExpress.XtraCharts.Native.IChartContainer, DevExpress.XtraPrinting.IBasePrintable
    {
        public object DataSource { get; set; }
        public object Chart { get { return this; } }
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer)
        {
            var table = DataSource as System.Data.DataTable;
            if (table == null) return;
            writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Table);
            foreach (System.Data.DataRow r in table.Rows)
            {
                writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Tr);
                // Only the first two columns of each row are written, as text. DevExpress renders
                // a drawn chart of series instead.
                for (int c = 0; c < table.Columns.Count && c < 2; c++) { writer.RenderBeginTag(System.Web.UI.HtmlTextWriterTag.Td); writer.WriteEncodedText(System.Convert.ToString(r[c])); writer.RenderEndTag(); }
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }
}

namespace DevExpress.Web.Office
{
    public interface IDocumentInfo
    {
        string DocumentId { get; }
        bool Modified { get; }
    }
    /// <summary>An open document of the rich-text or spreadsheet editor: its id, whether it changed, its content.</summary>
    public class OfficeDocumentInfo : IDocumentInfo
    {
        public string DocumentId { get; set; }
        public bool Modified { get; set; }
        public byte[] Content { get; set; }
        public object DocumentFormat { get; set; }
        public void SaveCopy(System.IO.Stream stream, object format) { if (Content != null) stream.Write(Content, 0, Content.Length); }
    }
    public class RichEditDocumentInfo : OfficeDocumentInfo { }
    public class SpreadsheetDocumentInfo : OfficeDocumentInfo { }
}

namespace DevExpress.XtraScheduler
{
    public enum SchedulerMenuItemId { DefaultMenu, AppointmentMenu, RulerMenu, AppointmentDragMenu }
    public class Appointment { public string Subject { get; set; } public System.DateTime Start { get; set; } public System.DateTime End { get; set; } public object Id { get; set; } }
}
