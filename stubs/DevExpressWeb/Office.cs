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
    public delegate void DocumentSavingEventHandler(object sender, DocumentSavingEventArgs e);
    public static class DocumentManager
    {
        static readonly HashSet<string> open = new HashSet<string>();
        public static event DocumentSavingEventHandler AutoSaving;
        internal static void Opened(string id) { lock (open) open.Add(id); }
        public static void CloseDocument(string documentId) { lock (open) open.Remove(documentId); }
        public static void CloseAllDocuments() { lock (open) open.Clear(); }
        public static bool IsOpen(string documentId) { lock (open) return open.Contains(documentId); }
        internal static void RaiseAutoSaving(string id) { AutoSaving?.Invoke(null, new DocumentSavingEventArgs(id)); }
    }
}

namespace DevExpress.Web.ASPxSpreadsheet
{
    public class ASPxSpreadsheet : ASPxWebControl
    {
        public void Open(string documentId, Func<byte[]> content) { Office.DocumentManager.Opened(documentId); }
        public string DocumentId { get; set; }
    }
}

namespace DevExpress.Web.ASPxRichEdit
{
    public class RichEditClientSideEvents : ClientSideEvents { }
    public class ASPxRichEdit : ASPxWebControl
    {
        public void Open(string documentId, Func<byte[]> content) { Office.DocumentManager.Opened(documentId); }
        public string DocumentId { get; set; }
    }
}

namespace DevExpress.Web.ASPxHtmlEditor
{
    public enum HtmlEditorImportFormat { Rtf, Docx, Mht, Odt, Txt, Doc, Html }
    public class ASPxHtmlEditor : ASPxWebControl
    {
        public string Html { get; set; }
    }
}

namespace DevExpress.Web.ASPxScheduler
{
    public class ASPxScheduler : ASPxWebControl { }
    public class PopupMenuShowingEventArgs : EventArgs { }
    public class AppointmentFormEventArgs : EventArgs { }
}

namespace DevExpress.XtraReports.Web
{
    public class ASPxDocumentViewer : DevExpress.Web.ASPxWebControl { public object Report { get; set; } }
}

namespace DevExpress.XtraCharts.Web
{
    public class WebChartControl : DevExpress.Web.ASPxWebControl { }
}

namespace DevExpress.Web.Office
{
    public interface IDocumentInfo
    {
        string DocumentId { get; }
        bool Modified { get; }
    }
    public class RichEditDocumentInfo : IDocumentInfo { public string DocumentId { get; set; } public bool Modified { get; set; } }
    public class SpreadsheetDocumentInfo : IDocumentInfo { public string DocumentId { get; set; } public bool Modified { get; set; } }
}

namespace DevExpress.XtraScheduler
{
    public enum SchedulerMenuItemId { DefaultMenu, AppointmentMenu, RulerMenu, AppointmentDragMenu }
}
