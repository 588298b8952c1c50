// Stand-in for DevExpress's ASPxTreeList: nodes (built directly or in virtual mode from the page's handlers) rendered
// as nested lists whose names post back; the custom callback and focused node reach the code-behind.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;

namespace DevExpress.Web.ASPxTreeList
{
    public class TreeListNode
    {
        internal readonly Dictionary<string, object> values = new Dictionary<string, object>();
        public TreeListNode(string key) { Key = key; }
        public string Key { get; }
        public object DataItem { get; set; }
        bool expanded;
        /// <summary>As in DevExpress's virtual mode, a node collapsed drops its children and one expanded creates them again.</summary>
        public bool Expanded { get { return expanded; } set { if (expanded == value) return; expanded = value; Owner?.ExpandedChanged(this); } }
        public bool Selected { get; set; }
        public bool AllowSelect { get; set; } = true;
        public bool HasChildren { get; set; }
        public TreeListNode ParentNode { get; internal set; }
        public List<TreeListNode> ChildNodes { get; } = new List<TreeListNode>();
        internal ASPxTreeList Owner;
        public int Level { get { int l = 0; for (var p = ParentNode; p != null; p = p.ParentNode) l++; return l + 1; } }
        /// <summary>Makes this the tree's focused node.</summary>
        public void Focus() { if (Owner != null) Owner.FocusNode(this); }
        public object this[string field] { get { object v; return values.TryGetValue(field, out v) ? v : null; } set { values[field] = value; } }
        public object GetValue(string field) { return this[field]; }
        public void SetValue(string field, object value) { this[field] = value; }
    }

    public class TreeListVirtualModeCreateChildrenEventArgs : EventArgs
    {
        public TreeListVirtualModeCreateChildrenEventArgs(object nodeObject) { NodeObject = nodeObject; }
        public object NodeObject { get; }
        public IList Children { get; set; }
    }
    public class TreeListVirtualModeNodeCreatingEventArgs : EventArgs
    {
        internal readonly Dictionary<string, object> values = new Dictionary<string, object>();
        public TreeListVirtualModeNodeCreatingEventArgs(object nodeObject) { NodeObject = nodeObject; }
        public object NodeObject { get; }
        public object NodeKeyValue { get; set; }
        public bool IsLeaf { get; set; }
        public void SetNodeValue(string field, object value) { values[field] = value; }
    }
    public class TreeListVirtualNodeEventArgs : EventArgs
    {
        public TreeListVirtualNodeEventArgs(TreeListNode node, object nodeObject) { Node = node; NodeObject = nodeObject; }
        public TreeListNode Node { get; }
        public object NodeObject { get; }
    }
    public class TreeListCustomCallbackEventArgs : EventArgs
    {
        public TreeListCustomCallbackEventArgs(string argument) { Argument = argument; }
        public string Argument { get; }
    }
    public class TreeListCustomNodeSortEventArgs : EventArgs
    {
        public TreeListCustomNodeSortEventArgs(TreeListNode node1, TreeListNode node2) { Node1 = node1; Node2 = node2; }
        public TreeListNode Node1 { get; }
        public TreeListNode Node2 { get; }
        public TreeListDataColumn Column { get; set; }
        public int Result { get; set; }
        public bool Handled { get; set; }
    }
    public class TreeListHtmlRowEventArgs : EventArgs
    {
        public TreeListHtmlRowEventArgs(TreeListNode node, TableRow row) { Node = node; Row = row; }
        public TreeListNode Node { get; }
        public string NodeKey { get { return Node?.Key; } }
        public TableRow Row { get; }
        public object GetValue(string field) { return Node?[field]; }
    }
    public class TreeListHtmlDataCellEventArgs : EventArgs
    {
        public TreeListHtmlDataCellEventArgs(TreeListNode node, TableCell cell, TreeListDataColumn column) { Node = node; Cell = cell; Column = column; }
        public TreeListNode Node { get; }
        public string NodeKey { get { return Node?.Key; } }
        public TableCell Cell { get; }
        public TreeListDataColumn Column { get; }
        public object CellValue { get { return Node?[Column?.FieldName ?? ""]; } }
        public object GetValue(string field) { return Node?[field]; }
    }
    /// <summary>
    /// Nothing in this stub's rendering reads these settings or the styles below, so setting them
    /// changes no output, unlike the real tree list, where they shape the markup.
    /// </summary>
    public class TreeListSettings { public bool ShowRoot { get; set; } = true; public bool ShowColumnHeaders { get; set; } = true; }
    public class TreeListStyles { public AppearanceStyle Indent { get; } = new AppearanceStyle(); public AppearanceStyle IndentWithButton { get; } = new AppearanceStyle(); }
    public class TreeListDataColumn { public string FieldName { get; set; } public string Caption { get; set; } public bool Visible { get; set; } = true; }

    public delegate void TreeListVirtualModeCreateChildrenEventHandler(object sender, TreeListVirtualModeCreateChildrenEventArgs e);
    public delegate void TreeListVirtualModeNodeCreatingEventHandler(object sender, TreeListVirtualModeNodeCreatingEventArgs e);
    public delegate void TreeListVirtualNodeEventHandler(object sender, TreeListVirtualNodeEventArgs e);
    public delegate void TreeListCustomCallbackEventHandler(object sender, TreeListCustomCallbackEventArgs e);
    public delegate void TreeListHtmlRowEventHandler(object sender, TreeListHtmlRowEventArgs e);
    public delegate void TreeListHtmlDataCellEventHandler(object sender, TreeListHtmlDataCellEventArgs e);

    /// <summary>The tree: nodes made (virtual mode) from the page's handlers when first needed; the first root is
    /// focused until a node is clicked. A click puts the node's key and its ancestors' into the tree's posted value
    /// (read back before the page loads) and runs the client FocusedNodeChanged handler, or posts back to the tree.</summary>
    public class ASPxTreeList : ASPxWebControl, IPostBackEventHandler, IPostBackDataHandler
    {
        readonly List<TreeListNode> roots = new List<TreeListNode>();
        readonly Dictionary<string, TreeListNode> all = new Dictionary<string, TreeListNode>();
        bool built;
        string[] postedPath;
        TreeListNode focused;
        public ASPxTreeList() : base(HtmlTextWriterTag.Div) { }
        public object DataSource { get; set; }
        public string KeyFieldName { get; set; }
        public string ParentFieldName { get; set; }
        public List<TreeListDataColumn> Columns { get; } = new List<TreeListDataColumn>();
        public event TreeListVirtualModeCreateChildrenEventHandler VirtualModeCreateChildren;
        public event TreeListVirtualModeNodeCreatingEventHandler VirtualModeNodeCreating;
        public event TreeListVirtualNodeEventHandler VirtualModeNodeCreated;
        public event TreeListCustomCallbackEventHandler CustomCallback;
        public event TreeListHtmlRowEventHandler HtmlRowPrepared;
        /// <summary>
        /// HtmlDataCellPrepared is declared but never raised in this stub, so its handlers never
        /// run; the real tree list raises it for each data cell it renders.
        /// </summary>
        public event TreeListHtmlDataCellEventHandler HtmlDataCellPrepared;
        public event EventHandler FocusedNodeChanged;

        void EnsureNodes()
        {
            if (built || VirtualModeCreateChildren == null) return;
            built = true;
            roots.AddRange(CreateChildren(null, null));
            if (postedPath != null)
            {
                // expand the posted node's ancestors (root first), then focus it
                TreeListNode n = null;
                for (int i = postedPath.Length - 1; i >= 0; i--)
                {
                    n = FindNodeByKeyValue(postedPath[i]);
                    if (n == null) break;
                    if (i > 0) Expand(n);
                }
                if (n != null) { focused = n; Expand(n); }
            }
            if (focused == null && roots.Count > 0) focused = roots[0];
        }
        void Expand(TreeListNode n)
        {
            n.Expanded = true;
            if (n.HasChildren && n.ChildNodes.Count == 0) n.ChildNodes.AddRange(CreateChildren(n.DataItem, n));
        }

        public TreeListNode FocusedNode { get { EnsureNodes(); return focused; } }
        internal void FocusNode(TreeListNode n) { focused = n; }
        public TreeListNode FindNodeByKeyValue(string key) { EnsureNodes(); TreeListNode n; return key != null && all.TryGetValue(key, out n) ? n : null; }
        public void RefreshVirtualTree() { roots.Clear(); all.Clear(); built = false; focused = null; }
        /// <summary>
        /// Only nodes that exist when the call starts are expanded, because it walks a copy of the
        /// node table; in virtual mode the children this creates stay collapsed, so one call opens
        /// a single further level, whereas the real tree list expands every level.
        /// </summary>
        public void ExpandAll() { foreach (var n in new List<TreeListNode>(all.Values)) n.Expanded = true; }
        public void CollapseAll() { foreach (var n in new List<TreeListNode>(all.Values)) n.Expanded = false; }
        internal void ExpandedChanged(TreeListNode n)
        {
            if (VirtualModeCreateChildren == null) return;
            if (!n.Expanded) { var drop = new List<TreeListNode>(n.ChildNodes); for (int i = 0; i < drop.Count; i++) { drop.AddRange(drop[i].ChildNodes); all.Remove(drop[i].Key); } n.ChildNodes.Clear(); if (drop.Contains(focused)) focused = n; }
            else if (n.HasChildren && n.ChildNodes.Count == 0) n.ChildNodes.AddRange(CreateChildren(n.DataItem, n));
        }
        public List<TreeListNode> GetSelectedNodes() { var l = new List<TreeListNode>(); foreach (var n in all.Values) if (n.Selected) l.Add(n); return l; }
        public List<TreeListNode> Nodes { get { EnsureNodes(); return roots; } }
        /// <summary>
        /// Each get builds a new detached node holding the top-level nodes, and their ParentNode
        /// stays null; in the real tree list, RootNode is the tree's own persistent root node.
        /// </summary>
        public TreeListNode RootNode { get { var r = new TreeListNode(null); r.ChildNodes.AddRange(Nodes); return r; } }
        public TreeListSettings Settings { get; } = new TreeListSettings();
        public TreeListStyles Styles { get; } = new TreeListStyles();
        public void ClearNodes() { roots.Clear(); all.Clear(); }

        List<TreeListNode> CreateChildren(object parentObject, TreeListNode parent)
        {
            var list = new List<TreeListNode>();
            if (VirtualModeCreateChildren == null) return list;
            var a = new TreeListVirtualModeCreateChildrenEventArgs(parentObject);
            VirtualModeCreateChildren(this, a);
            if (a.Children == null) return list;
            foreach (object child in a.Children)
            {
                var c = new TreeListVirtualModeNodeCreatingEventArgs(child);
                VirtualModeNodeCreating?.Invoke(this, c);
                var node = new TreeListNode(Convert.ToString(c.NodeKeyValue ?? child)) { DataItem = child, ParentNode = parent, HasChildren = !c.IsLeaf, Owner = this };
                foreach (var kv in c.values) node[kv.Key] = kv.Value;
                all[node.Key] = node;
                VirtualModeNodeCreated?.Invoke(this, new TreeListVirtualNodeEventArgs(node, child));
                list.Add(node);
            }
            return list;
        }

        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            string v = postCollection[UniqueID];
            if (!string.IsNullOrEmpty(v)) postedPath = v.Split('|');
            return false;
        }
        public void RaisePostDataChangedEvent() { }

        public void RaisePostBackEvent(string eventArgument)
        {
            if (eventArgument == "FOCUS") FocusedNodeChanged?.Invoke(this, EventArgs.Empty);
            else CustomCallback?.Invoke(this, new TreeListCustomCallbackEventArgs(eventArgument));
        }

        protected override void OnPreRender(EventArgs e) { EnsureNodes(); base.OnPreRender(e); if (Page != null) Page.RegisterRequiresPostBack(this); }

        string Path(TreeListNode n) { var keys = new List<string>(); for (var p = n; p != null; p = p.ParentNode) keys.Add(p.Key); return string.Join("|", keys); }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_FK");
            writer.AddAttribute(HtmlTextWriterAttribute.Value, focused == null ? "" : Path(focused));
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
            RenderNodes(writer, roots);
        }
        void RenderNodes(HtmlTextWriter w, List<TreeListNode> nodes)
        {
            w.RenderBeginTag(HtmlTextWriterTag.Ul);
            foreach (var n in nodes)
            {
                var row = new TableRow();
                // The TableRow handed to HtmlRowPrepared is never written out, so attributes or
                // styles a handler puts on it are lost; the real tree list renders that row.
                HtmlRowPrepared?.Invoke(this, new TreeListHtmlRowEventArgs(n, row));
                w.AddAttribute("data-key", n.Key);
                if (n == focused) w.AddAttribute(HtmlTextWriterAttribute.Class, "dxtlFocusedNode");
                w.RenderBeginTag(HtmlTextWriterTag.Li);
                string handler = ClientSideEvents.FocusedNodeChanged;
                string post = Page.ClientScript.GetPostBackEventReference(this, "FOCUS");
                string click = "document.getElementById('" + ClientID + "_FK').value='" + Path(n).Replace("'", "\\'") + "';"
                    + (string.IsNullOrEmpty(handler) ? post + ";" : "(" + handler + ")(this, {});") + "return false;";
                w.AddAttribute(HtmlTextWriterAttribute.Href, "#");
                w.AddAttribute(HtmlTextWriterAttribute.Onclick, click);
                w.RenderBeginTag(HtmlTextWriterTag.A);
                object text = Columns.Count > 0 ? n[Columns[0].FieldName] : null;
                if (text == null) foreach (var key in new[] { "NAME", "NODETEXT", "TEXT" }) if (n[key] != null) { text = n[key]; break; }
                if (text == null) foreach (var v in n.values.Values) { text = v; break; }
                w.WriteEncodedText(Convert.ToString(text ?? n.Key));
                w.RenderEndTag();
                for (int i = 1; i < Columns.Count; i++) if (Columns[i].Visible) { w.AddAttribute("data-field", Columns[i].FieldName); w.RenderBeginTag(HtmlTextWriterTag.Span); w.WriteEncodedText(" " + Convert.ToString(n[Columns[i].FieldName])); w.RenderEndTag(); }
                if (n.ChildNodes.Count > 0 && n.Expanded) RenderNodes(w, n.ChildNodes);
                w.RenderEndTag();
            }
            w.RenderEndTag();
        }

        // FilesCountByFolder handles it; no column is sorted here, so it is not raised.
        public event EventHandler<TreeListCustomNodeSortEventArgs> CustomNodeSort;
        /// <summary>Bound mode (Main's folder-search and saved-search trees): the DataSource table's rows as expanded
        /// nodes keyed by KeyFieldName (the first column where the table has none), each under the node its
        /// ParentFieldName value names, else a root.</summary>
        public override void DataBind()
        {
            base.DataBind();
            var table = DataSource as System.Data.DataTable ?? (DataSource as System.Data.DataView)?.Table;
            if (table == null || table.Columns.Count == 0 || VirtualModeCreateChildren != null) return;
            roots.Clear(); all.Clear(); built = true; focused = null;
            string key = table.Columns.Contains(KeyFieldName ?? "") ? KeyFieldName : table.Columns[0].ColumnName;
            bool parents = table.Columns.Contains(ParentFieldName ?? "");
            var nodes = new List<TreeListNode>();
            foreach (System.Data.DataRow r in table.Rows)
            {
                var n = new TreeListNode(Convert.ToString(r[key])) { DataItem = r, Owner = this, Expanded = true };
                foreach (System.Data.DataColumn c in table.Columns) n[c.ColumnName] = r[c] is DBNull ? null : r[c];
                all[n.Key] = n;
                nodes.Add(n);
            }
            foreach (var n in nodes)
            {
                TreeListNode p;
                if (parents && all.TryGetValue(Convert.ToString(n[ParentFieldName]), out p) && p != n) { n.ParentNode = p; p.ChildNodes.Add(n); p.HasChildren = true; }
                else roots.Add(n);
            }
        }
    }
}
