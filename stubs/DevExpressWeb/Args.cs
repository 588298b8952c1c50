// Stand-in for DevExpress's ASP.NET event argument types and small helper types that the pages handle.
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public class CustomColumnSortEventArgs : EventArgs
    {
        public CustomColumnSortEventArgs(GridViewColumn column, object value1, object value2) { Column = column; Value1 = value1; Value2 = value2; }
        public GridViewColumn Column { get; }
        public object Value1 { get; }
        public object Value2 { get; }
        public int Result { get; set; }
        public bool Handled { get; set; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public int ListSourceRowIndex1 { get; set; }
        public int ListSourceRowIndex2 { get; set; }
        internal object Row1, Row2;   // the two rows compared
        public object GetRow1Value(string fieldName) { return ASPxGridView.Field(Row1, fieldName); }
        public object GetRow2Value(string fieldName) { return ASPxGridView.Field(Row2, fieldName); }
    }
    public class FileUploadCompleteEventArgs : EventArgs
    {
        public FileUploadCompleteEventArgs(UploadedFile file) { UploadedFile = file; }
        public UploadedFile UploadedFile { get; }
        public string CallbackData { get; set; }
        public string ErrorText { get; set; }
        public bool IsValid { get; set; } = true;
    }
    public class UploadedFile
    {
        readonly System.Web.HttpPostedFile file;
        public UploadedFile(System.Web.HttpPostedFile file) { this.file = file; }
        public string FileName { get { return file == null ? "" : System.IO.Path.GetFileName(file.FileName); } }
        public long ContentLength { get { return file == null ? 0 : file.ContentLength; } }
        public string ContentType { get { return file?.ContentType; } }
        /// <summary>
        /// Valid here whenever a posted file of nonzero length is present. DevExpress also applies
        /// the uploader's validation settings, such as size and extension limits, before it reports
        /// a file as valid.
        /// </summary>
        public bool IsValid { get { return file != null && file.ContentLength > 0; } }
        public System.IO.Stream FileContent { get { return file?.InputStream; } }
        public byte[] FileBytes { get { if (file == null) return new byte[0]; var b = new byte[file.ContentLength]; file.InputStream.Position = 0; file.InputStream.Read(b, 0, b.Length); return b; } }
        public void SaveAs(string path) { file.SaveAs(path); }
    }
    public class TabControlEventArgs : EventArgs
    {
        public TabControlEventArgs(TabPage tab) { Tab = tab; }
        public TabPage Tab { get; }
    }
    public class TabPage { public string Name { get; set; } public string Text { get; set; } public bool Visible { get; set; } = true; public bool ClientVisible { get; set; } = true; public bool ClientEnabled { get; set; } = true;
        /// <summary>The page control the tab belongs to; a control on the tab is found from it (as in its naming container).</summary>
        public ASPxPageControl Owner { get; internal set; }
        /// <summary>
        /// Searches the whole owning page control, not just this tab, so a control with that id on
        /// another tab is also returned, and with no owner the result is null. DevExpress looks
        /// only among the tab's own controls.
        /// </summary>
        public Control FindControl(string id) { return Owner?.FindControl(id); }
    }
    public class GridViewEditFormTemplateContainer : Control, INamingContainer { public ASPxGridView Grid { get { return NamingContainer as ASPxGridView ?? Parent as ASPxGridView; } } }
    public class DataViewItemCommandEventArgs : EventArgs
    {
        public DataViewItemCommandEventArgs(DataViewItem item, object source, EventArgs args) { Item = item; CommandSource = source; CommandArgs = args; }
        public DataViewItem Item { get; }
        public object CommandSource { get; }
        public EventArgs CommandArgs { get; }
    }
    public class ASPxGridViewEditorEventArgs : EventArgs { public GridViewDataColumn Column { get; set; } public WebControl Editor { get; set; } public object Value { get; set; } public int VisibleIndex { get; set; } public object KeyValue { get; set; } }
    public class ASPxGridViewClientJSPropertiesEventArgs : EventArgs { public System.Collections.Generic.Dictionary<string, object> Properties { get; } = new System.Collections.Generic.Dictionary<string, object>(); }
    public class ASPxGridViewExportRenderingEventArgs : EventArgs { public DevExpress.XtraPrinting.BrickStyle BrickStyle { get; } = new DevExpress.XtraPrinting.BrickStyle(); public object ImageValue { get; set; } public GridViewDataColumn Column { get; set; } public object Value { get; set; } public string Text { get; set; } public GridViewRowType RowType { get; set; } public int VisibleIndex { get; set; } }
    public class ASPxGridViewCustomButtonCallbackEventArgs : EventArgs { public string ButtonID { get; set; } public int VisibleIndex { get; set; } }
    public class ASPxGridViewColumnDataEventArgs : EventArgs
    {
        public GridViewColumn Column { get; set; } public int ListSourceRowIndex { get; set; } public object Value { get; set; } public bool IsGetData { get; set; }
        internal Func<string, object> Field;
        public object GetListSourceFieldValue(string fieldName) { return Field == null ? null : Field(fieldName); }
    }
}

namespace DevExpress.Web.Data
{
    using System.Collections.Specialized;
    public class ASPxDataInsertingEventArgs : System.ComponentModel.CancelEventArgs { public OrderedDictionary NewValues { get; } = new OrderedDictionary(); }
    public class ASPxDataUpdatingEventArgs : System.ComponentModel.CancelEventArgs { public OrderedDictionary Keys { get; } = new OrderedDictionary(); public OrderedDictionary OldValues { get; } = new OrderedDictionary(); public OrderedDictionary NewValues { get; } = new OrderedDictionary(); }
    public class ASPxDataDeletingEventArgs : System.ComponentModel.CancelEventArgs { public OrderedDictionary Keys { get; } = new OrderedDictionary(); public OrderedDictionary Values { get; } = new OrderedDictionary(); }
    public class ASPxDataDeletedEventArgs : EventArgs { public int AffectedRecords { get; set; } public Exception Exception { get; set; } public bool ExceptionHandled { get; set; } }
    public partial class ASPxDataValidationEventArgs : EventArgs { public OrderedDictionary Keys { get; } = new OrderedDictionary(); public OrderedDictionary NewValues { get; } = new OrderedDictionary(); public string RowError { get; set; } public bool IsNewRow { get; set; } }
}
