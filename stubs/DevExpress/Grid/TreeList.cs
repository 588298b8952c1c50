// Stand-in for DevExpress's WinForms library: TreeList (a TreeView whose nodes carry column values), nodes, columns, hit info and events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    /// <summary>
    /// Imitates the tree list with a WinForms TreeView, where every node wraps a TreeNode and holds
    /// its cell values by column index and its bound row fields by name. The tree node's label
    /// comes from the first visible column, and nodes are drawn side by side per column when more
    /// than one column is shown. Data binding, an in-place text editor, focus, selection, expand
    /// and collapse are all carried through TreeView's own members and events.
    /// </summary>
    public enum LineStyle { None, Percent50, Solid, Dark, Light, Wide, Large }
    public enum TreeListBestFitNodes { Display, Visible, All }
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }
    public enum DefaultNodeCheckBoxStyle { Default, Check, Radio }
    public enum HitInfoType { None, Empty, Cell, Column, ColumnEdge, Button, StateImage, SelectImage, RowIndicator, Row, NodeCheckBox, ColumnPanel, HScrollBar, VScrollBar }
    public enum TreeListPropertySort { NoSort, Ascending, Descending }

    public class TreeListOptionsView
    {
        public bool ShowIndicator { get; set; } = true;
        /// <summary>
        /// No column header panel is drawn in this stub, whatever this is set to, while the real
        /// control shows column captions above the cells when it is true.
        /// </summary>
        public bool ShowColumns { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowRoot { get; set; } = true;
        public bool ShowButtons { get; set; } = true;
        public bool AutoWidth { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public LineStyle TreeLineStyle { get; set; } = LineStyle.Percent50;
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        internal TreeView Tree; DefaultNodeCheckBoxStyle checkBoxStyle;
        // Check shows a check box before each node (the TreeView's own), which the node's Checked reads
        public DefaultNodeCheckBoxStyle CheckBoxStyle { get => checkBoxStyle; set { checkBoxStyle = value; if (Tree != null) Tree.CheckBoxes = value == DefaultNodeCheckBoxStyle.Check; } }
        public TreeListBestFitNodes BestFitNodes { get; set; }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
    }
    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoSelectAllInEditor { get; set; } = true;
        public bool PopulateServiceColumns { get; set; }
        public bool EnableFiltering { get; set; }
        public bool ResizeRowHeaders { get; set; }
    }
    public class TreeListOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool InvertSelection { get; set; }
        public bool UseIndicatorForSelection { get; set; } = true;
    }
    public class TreeListOptionsMenu { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; }
    public class TreeListOptionsFilter { public bool AllowFilterEditor { get; set; } = true; public bool AllowColumnMRUFilterList { get; set; } = true; public bool AllowMRUFilterList { get; set; } = true; }
    public class TreeListOptionsCustomization { public bool AllowColumnMoving { get; set; } = true; public bool AllowSort { get; set; } = true; public bool AllowFilter { get; set; } = true; public bool AllowColumnResizing { get; set; } = true; }
    public class TreeListAppearanceCollection
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
    }

    public class TreeList : TreeView, ISupportInitialize
    {
        internal int nextId; int lockCount; bool loading; object dataSource;
        readonly Dictionary<TreeNode, TreeListNode> map = new Dictionary<TreeNode, TreeListNode>();
        TreeListNode lastFocused;
        public TreeList()
        {
            Columns = new TreeListColumnCollection(this);
            Nodes = new TreeListNodes(this, null);
            HideSelection = false; FullRowSelect = true; OptionsView.Tree = this;
        }
        public new TreeListNodes Nodes { get; }
        public TreeListColumnCollection Columns { get; }
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsFilter OptionsFilter { get; } = new TreeListOptionsFilter();
        public TreeListOptionsCustomization OptionsCustomization { get; } = new TreeListOptionsCustomization();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public TreeListMultiSelection Selection { get; } = new TreeListMultiSelection();
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public DevExpress.XtraEditors.Repository.RepositoryItemCollection RepositoryItems { get; } = new DevExpress.XtraEditors.Repository.RepositoryItemCollection();
        public DevExpress.Utils.ToolTipController ToolTipController { get; set; }
        public DevExpress.Utils.Menu.IDXMenuManager MenuManager { get; set; }
        /// <summary>
        /// A state image list is put into the TreeView's single ImageList when none is set there,
        /// so it is shared with select images; the real control keeps state images in their own
        /// list, drawn beside the node image.
        /// </summary>
        public new object StateImageList { get => StateImageListCore; set { StateImageListCore = value; if (value is ImageList il && ImageList == null) ImageList = il; } }
        object StateImageListCore;
        public object SelectImageList { get => ImageList; set => ImageList = value as ImageList; }
        public string KeyFieldName { get; set; } = "ID";
        public string ParentFieldName { get; set; } = "ParentID";
        public string DataMember { get; set; } = "";
        public int TreeLevelWidth { get; set; } = 18;
        public int HorzScrollStep { get; set; } = 3;
        public int FixedLineWidth { get; set; } = 2;
        public bool BestFitVisibleOnly { get; set; }
        /// <summary>
        /// TopVisibleNodeIndex, RowHeight, TreeLevelWidth and the step and width values above are
        /// only stored here and change nothing on screen, unlike the real control, which scrolls or
        /// resizes by them.
        /// </summary>
        public int TopVisibleNodeIndex { get; set; }
        public int RowHeight { get; set; } = -1;
        public TreeListColumn FocusedColumn { get; set; }
        public object DataSource { get => dataSource; set { dataSource = value; LoadData(); } }
        public void RefreshDataSource() { LoadData(); }
        public void BeginInit() => lockCount++;
        public void EndInit() { if (--lockCount <= 0) lockCount = 0; FocusFirst(); }
        public new void BeginUpdate() { lockCount++; base.BeginUpdate(); }
        public new void EndUpdate() { if (lockCount > 0) lockCount--; base.EndUpdate(); FocusFirst(); }
        public void BeginUnboundLoad() { loading = true; BeginUpdate(); }
        public void EndUnboundLoad() { loading = false; EndUpdate(); FocusFirst(); }
        internal void FocusFirst() { if (!loading && lockCount == 0 && SelectedNode == null && Nodes.Count > 0) FocusedNode = Nodes[0]; }
        public void ForceInitialize() { }
        /// <summary>
        /// Does nothing in this stub, while the real BestFitColumns resizes the columns to fit
        /// their content.
        /// </summary>
        public void BestFitColumns() { }
        /// <summary>
        /// In this stub PostEditor also closes the editor, while the real PostEditor saves the cell
        /// value and leaves the editor open.
        /// </summary>
        public void PostEditor() => EndEdit(true);
        public void CloseEditor() => EndEdit(true);
        public void HideEditor() => EndEdit(false);
        // The in-place text editor over the focused node's cell (an editable tree, a column that allows editing); what is
        // typed raises CellValueChanging, Enter or leaving it sets the value (CellValueChanged), Escape drops it.
        TextBox editor; TreeListNode editNode; TreeListColumn editColumn;
        public void ShowEditor()
        {
            var n = FocusedNode; var c = FocusedColumn ?? Columns.VisibleFirst();
            if (editor != null || n == null || c == null || !OptionsBehavior.Editable || OptionsBehavior.ReadOnly || !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly) return;
            n.TN.EnsureVisible(); var r = n.TN.Bounds;
            editNode = n; editColumn = c;
            editor = new InplaceTextBox(this) { Text = n.GetDisplayText(c), Bounds = new Rectangle(r.X, r.Y - 2, Math.Max(r.Width + 20, ClientSize.Width - r.X), r.Height + 4) };
            editor.TextChanged += (s, e) => { if (s == editor) CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(editNode, editColumn, editor.Text)); };
            editor.LostFocus += (s, e) => { if (s == editor) EndEdit(true); };
            Controls.Add(editor); editor.Focus(); if (OptionsBehavior.AutoSelectAllInEditor) editor.SelectAll();
        }
        internal void EndEdit(bool post)
        {
            var ed = editor; if (ed == null) return;
            editor = null; var n = editNode; var c = editColumn; editNode = null; editColumn = null;
            bool had = ed.Focused; Controls.Remove(ed); if (IsHandleCreated) BeginInvoke(new Action(ed.Dispose)); else ed.Dispose(); if (had) Focus();
            if (post && n != null && map.ContainsKey(n.TN) && ed.Text != n.GetDisplayText(c)) n.SetValue(c, ed.Text);
        }
        class InplaceTextBox : TextBox
        {
            readonly TreeList tree; public InplaceTextBox(TreeList t) { tree = t; BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; }
            protected override bool ProcessCmdKey(ref Message m, Keys keyData)
            {
                if (keyData == Keys.Enter || keyData == Keys.Escape) { tree.escaped = keyData == Keys.Escape; tree.EndEdit(keyData == Keys.Enter); return true; }
                return base.ProcessCmdKey(ref m, keyData);
            }
        }
        // Enter or F2 on the focused cell opens its editor; the key's release then goes to the editor, not to the tree
        protected override bool IsInputKey(Keys keyData) => keyData == Keys.Enter || base.IsInputKey(keyData);
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || editor != null || (e.KeyCode != Keys.Enter && e.KeyCode != Keys.F2) || e.Modifiers != Keys.None) return;
            ShowEditor(); if (editor != null) e.Handled = true;
        }
        protected override void OnKeyUp(KeyEventArgs e) { if (editor == null) base.OnKeyUp(e); }
        // the release of the Escape that cancelled an edit reaches the tree's KeyUp, not the form's key preview (a dialog's Escape)
        bool escaped;
        protected override bool ProcessKeyMessage(ref Message m)
        {
            if (m.Msg == 0x101 && escaped && (Keys)(int)m.WParam == Keys.Escape) { escaped = false; return ProcessKeyEventArgs(ref m); }
            escaped = false; return base.ProcessKeyMessage(ref m);
        }
        public TreeListNode MoveFirst() { if (Nodes.Count > 0) FocusedNode = Nodes[0]; return FocusedNode; }
        public void MoveNext() { var n = FocusedNode?.TN.NextVisibleNode; if (n != null) FocusedNode = Wrap(n); }
        public TreeListNode FocusedNode
        {
            get => Wrap(SelectedNode);
            set { if (value != null && Wrap(value.TN) != value) return; SelectedNode = value?.TN; if (value == null) RaiseFocus(); }
        }
        public void SetFocusedNode(TreeListNode node) => FocusedNode = node;
        internal TreeListNode Wrap(TreeNode tn) => tn != null && map.TryGetValue(tn, out var n) ? n : null;
        internal void Register(TreeListNode n) { map[n.TN] = n; }
        internal void Unregister(TreeListNode n) { if (n == lastFocused) lastFocused = null; map.Remove(n.TN); foreach (TreeListNode c in n.Nodes) Unregister(c); Selection.Remove(n); }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) => AppendNode(nodeData, parentNode, null);
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var n = new TreeListNode(this, nextId++) { Tag = tag };
            if (nodeData is object[] arr) for (int i = 0; i < arr.Length; i++) n.values[i] = arr[i];
            else if (nodeData is DataRow dr) for (int i = 0; i < Columns.Count; i++) { var f = Columns[i].FieldName; if (dr.Table.Columns.Contains(f)) n.values[i] = dr[f]; }
            (parentNode?.Nodes ?? Nodes).AddNode(n);
            if (SelectedNode == null && parentNode == null && Nodes.Count == 1) FocusedNode = n;
            return n;
        }
        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, FindNodeByID(parentNodeId));
        public TreeListNode AppendNode(object nodeData, int parentNodeId, int imageIndex, int selectImageIndex, int stateImageIndex)
        {
            var n = AppendNode(nodeData, FindNodeByID(parentNodeId));
            n.ImageIndex = imageIndex; n.SelectImageIndex = selectImageIndex; n.StateImageIndex = stateImageIndex; return n;
        }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, int imageIndex, int selectImageIndex, int stateImageIndex)
        {
            var n = AppendNode(nodeData, parentNode);
            n.ImageIndex = imageIndex; n.SelectImageIndex = selectImageIndex; n.StateImageIndex = stateImageIndex; return n;
        }
        public void DeleteNode(TreeListNode node) { if (node == null) return; (node.ParentNode?.Nodes ?? Nodes).Remove(node); }
        public void ClearNodes() { Nodes.Clear(); }
        internal IEnumerable<TreeListNode> AllNodes() { foreach (TreeListNode n in Nodes) foreach (var x in n.Self()) yield return x; }
        public List<TreeListNode> GetNodeList() => AllNodes().ToList();
        internal TreeListNode FindNodeByID(int id) => id < 0 ? null : AllNodes().FirstOrDefault(n => n.Id == id);
        public TreeListNode FindNodeByFieldValue(string fieldName, object value)
            => AllNodes().FirstOrDefault(n => { var v = n.GetValue(fieldName); return Equals(v, value) || v != null && value != null && v.ToString() == value.ToString(); });
        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var t = HitTest(pt);
            // Column is always the first visible column, wherever the point falls, while the real
            // hit info names the column under the point.
            var hi = new TreeListHitInfo { MousePoint = pt, Node = Wrap(t.Node), Column = Columns.Count > 0 ? Columns.VisibleFirst() : null };
            switch (t.Location)
            {
                // a node's cells fill its row (drawn side by side): right of the text is still a cell, as on the real tree list
                case TreeViewHitTestLocations.Label: case TreeViewHitTestLocations.RightOfLabel: hi.HitInfoType = HitInfoType.Cell; break;
                case TreeViewHitTestLocations.Image: hi.HitInfoType = HitInfoType.SelectImage; break;
                case TreeViewHitTestLocations.StateImage: hi.HitInfoType = HitInfoType.StateImage; break;
                case TreeViewHitTestLocations.PlusMinus: hi.HitInfoType = HitInfoType.Button; break;
                default: hi.HitInfoType = t.Node != null ? HitInfoType.Row : HitInfoType.Empty; break;
            }
            return hi;
        }
        internal void RefreshText(TreeListNode n)
        {
            var c = Columns.VisibleFirst();
            n.TN.Text = c == null ? Convert.ToString(n.values.Count > 0 ? n.GetValue(0) : "") : n.GetDisplayText(c);
            if (DrawMode == TreeViewDrawMode.Normal && ShownColumns().Count > 1) DrawMode = TreeViewDrawMode.OwnerDrawText;
        }
        List<TreeListColumn> ShownColumns() => Columns.Cast<TreeListColumn>().Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
        // A tree of more than one shown column shows each node's cells side by side, as the real tree list does: the first
        // column's from the node's indent, each other at its column's place (the columns share the width under AutoWidth).
        protected override void OnDrawNode(DrawTreeNodeEventArgs e)
        {
            base.OnDrawNode(e);
            var n = Wrap(e.Node); var cols = ShownColumns();
            if (n == null || cols.Count < 2 || e.Bounds.IsEmpty) { e.DrawDefault = true; return; }
            int w = ClientSize.Width, total = Math.Max(1, cols.Sum(c => c.Width)), x = 0;
            float scale = OptionsView.AutoWidth ? (float)w / total : 1f;
            bool sel = (e.State & TreeNodeStates.Selected) != 0;
            using (var back = new SolidBrush(sel ? SystemColors.Highlight : BackColor))
                e.Graphics.FillRectangle(back, e.Bounds.X, e.Bounds.Y, Math.Max(0, w - e.Bounds.X), e.Bounds.Height);
            for (int i = 0; i < cols.Count; i++)
            {
                int cw = (int)(cols[i].Width * scale), left = i == 0 ? e.Bounds.X : x, right = i == cols.Count - 1 ? w : x + cw;
                if (right > left) TextRenderer.DrawText(e.Graphics, n.GetDisplayText(cols[i]), Font, new Rectangle(left, e.Bounds.Y, right - left, e.Bounds.Height),
                    sel ? SystemColors.HighlightText : ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                x += cw;
            }
        }
        void LoadData()
        {
            var list = ListBindingHelper.GetList(dataSource, DataMember) as IList;
            ClearNodes();
            if (list == null) return;
            var props = ListBindingHelper.GetListItemProperties(list);
            if (Columns.Count == 0) foreach (PropertyDescriptor p in props) if (p.Name != KeyFieldName && p.Name != ParentFieldName) { var c = Columns.Add(); c.FieldName = p.Name; c.Caption = p.DisplayName; c.Visible = true; }
            var kp = props.Find(KeyFieldName, true); var pp = props.Find(ParentFieldName, true);
            var byKey = new Dictionary<object, TreeListNode>(); var pending = new List<Tuple<TreeListNode, object>>();
            BeginUpdate();
            try
            {
                foreach (var row in list)
                {
                    var n = new TreeListNode(this, nextId++) { Row = row };
                    for (int i = 0; i < Columns.Count; i++) { var p = props.Find(Columns[i].FieldName, true); if (p != null) n.values[i] = p.GetValue(row); }
                    foreach (PropertyDescriptor p in props) n.extra[p.Name] = p.GetValue(row);
                    object key = kp?.GetValue(row), parent = pp?.GetValue(row);
                    if (key != null && !byKey.ContainsKey(key)) byKey[key] = n;
                    pending.Add(Tuple.Create(n, parent));
                }
                foreach (var t in pending)
                {
                    TreeListNode parent = t.Item2 != null && !(t.Item2 is DBNull) && byKey.TryGetValue(t.Item2, out var pn) && pn != t.Item1 ? pn : null;
                    (parent?.Nodes ?? Nodes).AddNode(t.Item1);
                }
            }
            finally { EndUpdate(); }
            FocusFirst();
        }

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public new event BeforeExpandEventHandler BeforeExpand;
        public new event NodeEventHandler AfterCollapse;
        public event CellValueChangedEventHandler CellValueChanged, CellValueChanging;
        // a value set in code within a CellValueChanged handler raises no second CellValueChanged, as on the real control
        bool inValueChanged;
        internal void RaiseCellValueChanged(TreeListNode n, TreeListColumn c, object v)
        {
            if (inValueChanged) return; inValueChanged = true;
            try { CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(n, c, v)); } finally { inValueChanged = false; }
        }
        protected override void OnAfterSelect(TreeViewEventArgs e) { base.OnAfterSelect(e); RaiseFocus(); }
        void RaiseFocus()
        {
            var n = FocusedNode; if (n == lastFocused) return; var old = lastFocused; lastFocused = n;
            if (!OptionsSelection.MultiSelect || (ModifierKeys & (Keys.Control | Keys.Shift)) == 0) Selection.Clear();
            if (n != null && !Selection.Contains(n)) Selection.Add(n);
            FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, n));
        }
        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            base.OnBeforeExpand(e); var n = Wrap(e.Node); if (n == null) return;
            var a = new BeforeExpandEventArgs(n); BeforeExpand?.Invoke(this, a); e.Cancel = !a.CanExpand;
            // A node marked HasChildren whose expand loaded none shows no empty row, as on the real tree list, and stays
            // collapsed: Mono's TreeView would keep it expanded with no child and raise no BeforeExpand at its next expand (a
            // folder made in it then showed the empty row, not its name)
            if (n.Nodes.Count == 0 && e.Node.Nodes.Count == 1 && e.Node.Nodes[0].Tag == TreeListNode.Placeholder) { e.Node.Nodes.RemoveAt(0); e.Cancel = true; }
        }
        protected override void OnAfterCollapse(TreeViewEventArgs e) { base.OnAfterCollapse(e); var n = Wrap(e.Node); if (n != null) AfterCollapse?.Invoke(this, new NodeEventArgs(n)); }
        protected override void OnMouseDown(MouseEventArgs e) { var n = GetNodeAt(e.X, e.Y); if (n != null && (e.Button == MouseButtons.Right || e.Button == MouseButtons.Left)) SelectedNode = n; base.OnMouseDown(e); }
    }

    public class TreeListMultiSelection : IEnumerable<TreeListNode>
    {
        readonly List<TreeListNode> items = new List<TreeListNode>();
        public int Count => items.Count;
        public TreeListNode this[int i] => items[i];
        public void Add(TreeListNode n) { if (n != null && !items.Contains(n)) items.Add(n); }
        public void Remove(TreeListNode n) => items.Remove(n);
        public void Clear() => items.Clear();
        public bool Contains(TreeListNode n) => items.Contains(n);
        public void Set(TreeListNode n) { items.Clear(); Add(n); }
        /// <summary>
        /// Does nothing in this stub, while the real SelectAll selects every node when multi-select
        /// is on.
        /// </summary>
        public void SelectAll() { }
        public IEnumerator<TreeListNode> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class TreeListHitInfo
    {
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
        public HitInfoType HitInfoType { get; internal set; }
        internal Point MousePoint { get; set; }
        public bool InRow => Node != null;
        public bool InRowCell => HitInfoType == HitInfoType.Cell;
    }

    public class NodeEventArgs : EventArgs { public NodeEventArgs(TreeListNode node) { Node = node; } public TreeListNode Node { get; } }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);
    public class FocusedNodeChangedEventArgs : NodeEventArgs { public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) : base(node) { OldNode = oldNode; } public TreeListNode OldNode { get; } }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);
    public class BeforeExpandEventArgs : NodeEventArgs { public BeforeExpandEventArgs(TreeListNode node) : base(node) { } public bool CanExpand { get; set; } = true; }
    public delegate void BeforeExpandEventHandler(object sender, BeforeExpandEventArgs e);
    public class CellValueChangedEventArgs : NodeEventArgs
    {
        public CellValueChangedEventArgs(TreeListNode node, TreeListColumn column, object value) : base(node) { Column = column; Value = value; }
        public TreeListColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn : Component
    {
        internal TreeList Tree; bool visible; int visibleIndex = -1;
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; if (value && visibleIndex < 0) visibleIndex = Tree?.Columns.Cast<TreeListColumn>().Count(c => c.visible && c != this) ?? 0; if (!value) visibleIndex = -1; } }
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; visible = value >= 0; } }
        internal int AbsoluteIndex => Tree?.Columns.IndexOf(this) ?? -1;
        public int Width { get; set; } = 75;
        public object Tag { get; set; }
        public DevExpress.XtraEditors.Repository.RepositoryItem ColumnEdit { get; set; }
        public FormatInfo Format { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public TreeListOptionsColumnFilter OptionsFilter { get; } = new TreeListOptionsColumnFilter();
        /// <summary>
        /// Only stored: nodes are never sorted by it here, unlike the real control.
        /// </summary>
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public int ImageIndex { get; set; } = -1;
        /// <summary>
        /// Does nothing in this stub, while the real BestFit resizes the column to its content.
        /// </summary>
        public void BestFit() { }
    }
    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool FixedWidth { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
        public bool TabStop { get; set; } = true;
    }
    public class TreeListOptionsColumnFilter { public bool AllowFilter { get; set; } = true; public bool AllowAutoFilter { get; set; } = true; }
    public class TreeListColumnCollection : CollectionBase, IEnumerable<TreeListColumn>
    {
        readonly TreeList tree;
        internal TreeListColumnCollection(TreeList t) { tree = t; }
        public TreeListColumn this[int i] => i >= 0 && i < Count ? (TreeListColumn)List[i] : null;
        public TreeListColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
        internal TreeListColumn ColumnByFieldName(string f) { foreach (TreeListColumn c in List) if (string.Equals(c.FieldName, f, StringComparison.OrdinalIgnoreCase)) return c; return null; }
        internal TreeListColumn ColumnByName(string n) { foreach (TreeListColumn c in List) if (c.Name == n) return c; return null; }
        public int Add(TreeListColumn c) { c.Tree = tree; return List.Add(c); }
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public TreeListColumn AddField(string fieldName) { var c = new TreeListColumn { FieldName = fieldName }; Add(c); return c; }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) Add(c); }
        public bool Contains(TreeListColumn c) => List.Contains(c);
        public int IndexOf(TreeListColumn c) => List.IndexOf(c);
        public void Remove(TreeListColumn c) => List.Remove(c);
        internal TreeListColumn VisibleFirst() => InnerList.Cast<TreeListColumn>().Where(c => c.Visible).OrderBy(c => c.VisibleIndex).FirstOrDefault() ?? (Count > 0 ? this[0] : null);
        IEnumerator<TreeListColumn> IEnumerable<TreeListColumn>.GetEnumerator() => InnerList.Cast<TreeListColumn>().GetEnumerator();
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        internal readonly TreeNode TN = new TreeNode();
        internal readonly Dictionary<int, object> values = new Dictionary<int, object>();
        internal readonly Dictionary<string, object> extra = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal object Row;
        int stateImage = -1;
        public TreeListNode(TreeList tree, int id) { TreeList = tree; Id = id; Nodes = new TreeListNodes(tree, this); }
        public TreeList TreeList { get; }
        public int Id { get; }
        public TreeListNodes Nodes { get; }
        public TreeListNode ParentNode { get; internal set; }
        public TreeListNode RootNode { get { var n = this; while (n.ParentNode != null) n = n.ParentNode; return n; } }
        public object Tag { get; set; }
        public bool HasChildren { get => Nodes.Count > 0 || hasChildren; set { hasChildren = value; if (value && Nodes.Count == 0 && TN.Nodes.Count == 0) TN.Nodes.Add(new TreeNode { Tag = Placeholder }); } }
        bool hasChildren; internal static readonly object Placeholder = new object();
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;
        public bool Expanded { get => TN.IsExpanded; set { if (value) TN.Expand(); else TN.Collapse(); } }
        /// <summary>
        /// Only stored: a node set to false stays shown in this stub, while the real control hides
        /// it.
        /// </summary>
        public bool Visible { get; set; } = true;
        public bool Selected { get => TreeList.Selection.Contains(this); set { if (value) TreeList.Selection.Add(this); else TreeList.Selection.Remove(this); } }
        public bool Focused => TreeList.FocusedNode == this;
        public bool Checked { get => TN.Checked; set => TN.Checked = value; }
        /// <summary>
        /// Indeterminate is stored as checked and reads back as Checked in this stub, while the
        /// real node keeps all three states.
        /// </summary>
        public CheckState CheckState { get => TN.Checked ? CheckState.Checked : CheckState.Unchecked; set => TN.Checked = value != CheckState.Unchecked; }
        public int ImageIndex { get => TN.ImageIndex; set => TN.ImageIndex = value; }
        public int SelectImageIndex { get => TN.SelectedImageIndex; set => TN.SelectedImageIndex = value; }
        /// <summary>
        /// With no node image set, the state image is shown as the node image in this stub, unlike
        /// the real control, which draws the two side by side.
        /// </summary>
        public int StateImageIndex { get => stateImage; set { stateImage = value; if (value >= 0 && TN.ImageIndex < 0) { TN.ImageIndex = value; TN.SelectedImageIndex = value; } } }
        public TreeListNode FirstNode => Nodes.FirstNode;
        public TreeListNode PrevVisibleNode => TreeList.Wrap(TN.PrevVisibleNode);
        public object this[object column] { get => column is int i ? GetValue(i) : column is TreeListColumn c ? GetValue(c) : GetValue(Convert.ToString(column)); set { if (column is int i) SetValue(i, value); else if (column is TreeListColumn c) SetValue(c, value); else SetValue(Convert.ToString(column), value); } }
        public object GetValue(int columnIndex) => values.TryGetValue(columnIndex, out var v) ? v : null;
        public object GetValue(TreeListColumn column) => column == null ? null : GetValue(column.AbsoluteIndex);
        public object GetValue(string fieldName)
        {
            var c = TreeList.Columns[fieldName];
            if (c != null && values.ContainsKey(c.AbsoluteIndex)) return GetValue(c);
            return extra.TryGetValue(fieldName, out var v) ? v : null;
        }
        public object GetValue(object column) => this[column];
        public void SetValue(int columnIndex, object value) { values[columnIndex] = value; TreeList.RefreshText(this); TreeList.RaiseCellValueChanged(this, TreeList.Columns[columnIndex], value); }
        public void SetValue(TreeListColumn column, object value) { if (column != null) SetValue(column.AbsoluteIndex, value); }
        public void SetValue(string fieldName, object value) { var c = TreeList.Columns[fieldName]; if (c != null) SetValue(c, value); else extra[fieldName] = value; }
        public void SetValue(object column, object value) => this[column] = value;
        public string GetDisplayText(TreeListColumn column) { var v = GetValue(column); return column != null && column.Format.FormatString.Length > 0 ? column.Format.GetDisplayText(v) : v == null || v is DBNull ? "" : Convert.ToString(v); }
        public string GetDisplayText(int columnIndex) => GetDisplayText(TreeList.Columns[columnIndex]);
        public string GetDisplayText(string fieldName) { var c = TreeList.Columns[fieldName]; return c != null ? GetDisplayText(c) : Convert.ToString(GetValue(fieldName)); }
        public void ExpandAll() => TN.ExpandAll();
        public void Collapse() => TN.Collapse();
        public void Expand() => TN.Expand();
        public void SelectSingleNode() => TreeList.FocusedNode = this;
        public void Select() => Selected = true;
        public TreeListNode AppendChild(object nodeData) => TreeList.AppendNode(nodeData, this);
        public void RemoveChild(TreeListNode child) => Nodes.Remove(child);
        public bool IsVisible => TN.IsVisible;
        internal IEnumerable<TreeListNode> Self() { yield return this; foreach (TreeListNode c in Nodes) foreach (var x in c.Self()) yield return x; }
    }

    public class TreeListNodes : IEnumerable<TreeListNode>, IEnumerable
    {
        readonly TreeList tree; readonly TreeListNode owner; readonly List<TreeListNode> items = new List<TreeListNode>();
        internal TreeListNodes(TreeList t, TreeListNode o) { tree = t; owner = o; }
        TreeNodeCollection TNs => owner == null ? ((TreeView)tree).Nodes : owner.TN.Nodes;
        public int Count => items.Count;
        public TreeListNode this[int i] => items[i];
        public TreeListNode FirstNode => items.FirstOrDefault();
        public TreeListNode ParentNode => owner;
        public TreeList TreeList => tree;
        internal void AddNode(TreeListNode n)
        {
            if (owner != null) foreach (TreeNode t in owner.TN.Nodes.Cast<TreeNode>().Where(x => x.Tag == TreeListNode.Placeholder).ToList()) owner.TN.Nodes.Remove(t);
            n.ParentNode = owner; items.Add(n); tree.Register(n); tree.RefreshText(n); TNs.Add(n.TN);
            tree.FocusFirst();
        }
        public TreeListNode Add(object nodeData) => tree.AppendNode(nodeData, owner);
        // the focused node removed passes the focus to its next sibling, else the previous one, else its parent
        public void Remove(TreeListNode n) { var i = items.IndexOf(n); if (!items.Remove(n)) return; tree.Unregister(n); for (var s = tree.SelectedNode; s != null; s = s.Parent) if (s == n.TN) { tree.SelectedNode = (i < items.Count ? items[i] : i > 0 ? items[i - 1] : owner)?.TN; break; } n.TN.Remove(); }
        public void RemoveAt(int i) => Remove(items[i]);
        public void Clear() { for (var s = tree.SelectedNode; s != null; s = s.Parent) if (items.Any(n => n.TN == s)) { tree.SelectedNode = owner?.TN; break; } foreach (var n in items.ToList()) Remove(n); TNs.Clear(); }
        public int IndexOf(TreeListNode n) => items.IndexOf(n);
        public bool Contains(TreeListNode n) => items.Contains(n);
        internal void Move(TreeListNode n, int index)
        {
            if (!items.Remove(n)) return; index = Math.Max(0, Math.Min(index, items.Count)); items.Insert(index, n);
            bool f = tree.FocusedNode == n; n.TN.Remove(); TNs.Insert(index, n.TN); if (f) tree.FocusedNode = n;
        }
        public IEnumerator<TreeListNode> GetEnumerator() => items.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
