// Stand-in for DevExpress's grid exporter, grid lookup, data view and tree view: the exporter writes the grid's
// visible columns and rows to the response (CSV; the other formats as an HTML table under their file name, a plain
// stand-in: no spreadsheet/PDF/RTF engine here); the lookup, data view and tree view bind and render their items.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public partial class ASPxGridViewExporter : ASPxWebControl
    {
        public string GridViewID { get; set; }
        public string FileName { get; set; } = "Export";
        /// <summary>
        /// Landscape and PaperKind are stored but read by no export here, and the exporter's Styles
        /// are ignored as well; the real exporter applies them to the document it builds.
        /// </summary>
        public bool Landscape { get; set; }
        public System.Drawing.Printing.PaperKind PaperKind { get; set; }
        ASPxGridView grid;
        public ASPxGridView GridView { get { return grid ?? (NamingContainer?.FindControl(GridViewID) as ASPxGridView); } set { grid = value; } }

        List<string[]> Rows()
        {
            var g = GridView;
            int count = g.VisibleRowCount;   // binds a grid not yet bound in this post-back, which brings back its columns
            var cols = g.Columns.OfType<GridViewDataColumn>().Where(c => c.Visible).ToList();
            var rows = new List<string[]> { cols.Select(c => c.Caption ?? c.FieldName).ToArray() };
            for (int i = 0; i < count; i++) rows.Add(cols.Select(c => Convert.ToString(g.GetRowValues(i, c.FieldName))).ToArray());
            return rows;
        }
        void Write(string ext, string contentType, string body)
        {
            var r = HttpContext.Current.Response;
            r.Clear();
            r.ContentType = contentType;
            r.AddHeader("Content-Disposition", "attachment; filename=" + FileName + ext);
            r.Write(body);
            r.Flush();
            r.SuppressContent = true;   // the page is not drawn after it (under Mono's host End does not stop the page)
            r.End();
        }
        string Html()
        {
            var sb = new StringBuilder("<table>");
            foreach (var row in Rows()) sb.Append("<tr>").Append(string.Concat(row.Select(v => "<td>" + HttpUtility.HtmlEncode(v) + "</td>"))).Append("</tr>");
            return sb.Append("</table>").ToString();
        }
        public void WriteCsvToResponse() { Write(".csv", "text/csv", string.Join("\r\n", Rows().Select(r => string.Join(",", r.Select(v => "\"" + (v ?? "").Replace("\"", "\"\"") + "\""))))); }
        public void WriteXlsToResponse() { Write(".xls", "application/vnd.ms-excel", Html()); }
        public void WriteXlsxToResponse() { Write(".xlsx", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", Html()); }
        public void WritePdfToResponse() { Write(".pdf", "application/pdf", Html()); }
        public void WriteRtfToResponse() { Write(".rtf", "application/rtf", Html()); }
        public void WriteCsvToResponse(string fileName) { FileName = fileName; WriteCsvToResponse(); }
        public void WriteXlsToResponse(string fileName) { FileName = fileName; WriteXlsToResponse(); }
        public void WriteXlsxToResponse(string fileName) { FileName = fileName; WriteXlsxToResponse(); }
        public void WritePdfToResponse(string fileName) { FileName = fileName; WritePdfToResponse(); }
        public void WriteRtfToResponse(string fileName) { FileName = fileName; WriteRtfToResponse(); }
    }

    /// <summary>A drop-down whose list is a grid: the value is the key of the chosen row.</summary>
    public class ASPxGridLookup : ASPxEdit
    {
        public ASPxGridLookup() : base(HtmlTextWriterTag.Select) { }
        public ASPxGridView GridView { get; } = new ASPxGridView();
        public GridViewColumnCollection Columns { get { return GridView.Columns; } }
        public object DataSource { get { return GridView.DataSource; } set { GridView.DataSource = value; } }
        public string KeyFieldName { get { return GridView.KeyFieldName; } set { GridView.KeyFieldName = value; } }
        /// <summary>
        /// TextFormatString is read by nothing here, and each option's text is the first data
        /// column's value; the real lookup builds its displayed text from this format.
        /// </summary>
        public string TextFormatString { get; set; }
        public override void DataBind() { GridView.DataBind(); }
        // its rows are kept across post-backs (the real lookup's grid keeps them in its rows cache) and the row posted is
        // its grid's focused one
        protected override object SaveViewState() { return new Pair(base.SaveViewState(), GridView.DataSource as DataTable); }
        protected override void LoadViewState(object state)
        {
            var p = state as Pair; base.LoadViewState(p == null ? state : p.First);
            if (p != null && p.Second is DataTable rows && GridView.DataSource == null) { GridView.DataSource = rows; GridView.DataBind(); }
        }
        public override bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            bool changed = base.LoadPostData(postDataKey, postCollection);
            for (int i = 0; i < GridView.VisibleRowCount; i++)
                if (Convert.ToString(string.IsNullOrEmpty(KeyFieldName) ? (object)i : GridView.GetRowValues(i, KeyFieldName)) == Convert.ToString(Value)) GridView.FocusedRowIndex = i;
            return changed;
        }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            var text = Columns.OfType<GridViewDataColumn>().FirstOrDefault();
            for (int i = 0; i < GridView.VisibleRowCount; i++)
            {
                object key = string.IsNullOrEmpty(KeyFieldName) ? (object)i : GridView.GetRowValues(i, KeyFieldName);
                writer.AddAttribute(HtmlTextWriterAttribute.Value, Convert.ToString(key));
                if (Convert.ToString(key) == Convert.ToString(Value)) writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.WriteEncodedText(Convert.ToString(text == null ? key : GridView.GetRowValues(i, text.FieldName)));
                writer.RenderEndTag();
            }
        }
    }

    public class DataViewItem { public object DataItem { get; set; } public int VisibleIndex { get; set; } }
    public class DataViewItemTemplateContainer : Control, INamingContainer, IDataItemContainer
    {
        public DataViewItemTemplateContainer(DataViewItem item) { Item = item; }
        public DataViewItem Item { get; }
        public object DataItem { get { return Item.DataItem; } }
        public int DataItemIndex { get { return Item.VisibleIndex; } }
        public int DisplayIndex { get { return Item.VisibleIndex; } }
    }
    public class PagerButtonSettings { public bool Visible { get; set; } }
    public class DataViewPagerSettings { public int ItemsPerPage { get; set; } = 20; public bool Visible { get; set; } = true; public PagerButtonSettings AllButton { get; } = new PagerButtonSettings(); }
    /// <summary>Items made from a DataSource and shown through ItemTemplate.</summary>
    public class ASPxDataView : ASPxWebControl
    {
        readonly List<DataViewItemTemplateContainer> containers = new List<DataViewItemTemplateContainer>();
        public object DataSource { get; set; }
        public ITemplate ItemTemplate { get; set; }
        public List<DataViewItem> Items { get; } = new List<DataViewItem>();
        /// <summary>
        /// VisibleItems returns every item, and PageIndex and PagerSettings affect nothing, so all
        /// items render at once; the real data view shows only the current page's items, as set by
        /// ItemsPerPage.
        /// </summary>
        public List<DataViewItem> VisibleItems { get { return Items; } }
        public int PageIndex { get; set; }
        public string EmptyDataText { get; set; }
        /// <summary>
        /// ItemStyle and Border are read by no rendering code in this stub, so they change nothing
        /// on the page.
        /// </summary>
        public AppearanceStyle ItemStyle { get; } = new AppearanceStyle();
        public BorderSettings Border { get; } = new BorderSettings();
        public DataViewPagerSettings PagerSettings { get; } = new DataViewPagerSettings();
        public event EventHandler<DataViewItemCommandEventArgs> ItemCommand;
        public override void DataBind()
        {
            Items.Clear(); containers.Clear(); Controls.Clear();
            IEnumerable src = DataSource is DataTable dt ? dt.DefaultView : DataSource as IEnumerable;
            ViewState["DataTable"] = DataSource as DataTable;   // a table's items come back after a post-back
            if (src != null) foreach (object o in src) Items.Add(new DataViewItem { DataItem = o, VisibleIndex = Items.Count });
            foreach (var item in Items)
            {
                var c = new DataViewItemTemplateContainer(item);
                ItemTemplate?.InstantiateIn(c);
                containers.Add(c);
                Controls.Add(c);
                c.DataBind();
            }
        }
        protected override void LoadViewState(object savedState)
        {
            base.LoadViewState(savedState);
            if (ViewState["DataTable"] is DataTable t) { DataSource = t; DataBind(); }
        }
        public Control FindItemControl(string id, DataViewItem item)
        {
            var c = containers.FirstOrDefault(x => x.Item == item);
            return c?.FindControl(id);
        }
        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            var c = (source as Control)?.NamingContainer as DataViewItemTemplateContainer;
            if (c != null) { ItemCommand?.Invoke(this, new DataViewItemCommandEventArgs(c.Item, source, args)); return true; }
            return false;
        }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (Items.Count == 0 && !string.IsNullOrEmpty(EmptyDataText)) writer.WriteEncodedText(EmptyDataText);
            base.RenderContents(writer);
        }
    }

    public class TreeViewNode
    {
        public TreeViewNode() { Nodes = new TreeViewNodeCollection(this); }
        public TreeViewNode(string text) : this() { Text = text; }
        public TreeViewNode(string text, string name) : this(text) { Name = name; }
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Expanded { get; set; }
        public object DataItem { get; set; }
        public TreeViewNode Parent { get; internal set; }
        public TreeViewNodeCollection Nodes { get; }
        public ItemImageProperties Image { get; } = new ItemImageProperties();
    }
    public class TreeViewNodeCollection : Collection<TreeViewNode>
    {
        readonly TreeViewNode owner;
        public TreeViewNodeCollection() { }
        internal TreeViewNodeCollection(TreeViewNode owner) { this.owner = owner; }
        public TreeViewNode Add(string text) { var n = new TreeViewNode(text); Add(n); return n; }
        public TreeViewNode Add(string text, string name) { var n = new TreeViewNode(text, name); Add(n); return n; }
        public TreeViewNode FindByName(string name) { foreach (var n in this) { if (n.Name == name) return n; var f = n.Nodes.FindByName(name); if (f != null) return f; } return null; }
        protected override void InsertItem(int index, TreeViewNode item) { item.Parent = owner; base.InsertItem(index, item); }
    }
    /// <summary>A tree of nodes rendered as nested lists; a node's link posts back and selects it.</summary>
    public class ASPxTreeView : ASPxWebControl, IPostBackEventHandler
    {
        public TreeViewNodeCollection Nodes { get; } = new TreeViewNodeCollection();
        public TreeViewNode SelectedNode { get; set; }
        public event EventHandler NodeClick;
        public void ExpandAll() { Walk(Nodes, n => n.Expanded = true); }
        static void Walk(TreeViewNodeCollection nodes, Action<TreeViewNode> a) { foreach (var n in nodes) { a(n); Walk(n.Nodes, a); } }
        public void RaisePostBackEvent(string eventArgument) { SelectedNode = Nodes.FindByName(eventArgument); NodeClick?.Invoke(this, EventArgs.Empty); }
        protected override void RenderContents(HtmlTextWriter writer) { Render(writer, Nodes); }
        void Render(HtmlTextWriter w, TreeViewNodeCollection nodes)
        {
            w.RenderBeginTag(HtmlTextWriterTag.Ul);
            foreach (var n in nodes)
            {
                w.RenderBeginTag(HtmlTextWriterTag.Li);
                w.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(this, n.Name ?? ""));
                w.RenderBeginTag(HtmlTextWriterTag.A);
                w.WriteEncodedText(n.Text ?? "");
                w.RenderEndTag();
                // Children are rendered whatever the node's Expanded value, and node images are
                // never drawn; the real tree view hides a collapsed node's children and shows its
                // image.
                if (n.Nodes.Count > 0) Render(w, n.Nodes);
                w.RenderEndTag();
            }
            w.RenderEndTag();
        }
        // The nodes (name, text, image, expanded, children) and the selected node are kept in the view state, as the tree
        // keeps them across post-backs.
        protected override object SaveViewState() { return new object[] { base.SaveViewState(), SaveNodes(Nodes), SelectedNode?.Name }; }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            LoadNodes(Nodes, (object[])s[1]);
            if (s[2] != null) SelectedNode = Nodes.FindByName((string)s[2]);
        }
        static object[] SaveNodes(TreeViewNodeCollection nodes)
        {
            var list = new List<object>();
            foreach (var n in nodes) list.Add(new object[] { n.Name, n.Text, n.Image.Url, n.Expanded, SaveNodes(n.Nodes) });
            return list.ToArray();
        }
        static void LoadNodes(TreeViewNodeCollection nodes, object[] saved)
        {
            nodes.Clear();
            foreach (object[] s in saved)
            {
                var n = nodes.Add((string)s[1], (string)s[0]);
                n.Image.Url = (string)s[2]; n.Expanded = (bool)s[3];
                LoadNodes(n.Nodes, (object[])s[4]);
            }
        }
    }
}
