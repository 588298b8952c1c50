// Stand-in for DevExpress's WinForms library: GridControl (a DataGridView showing the rows of its main view), levels, view registration.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }

    public class GridControl : UserControl, ISupportInitialize
    {
        public const int InvalidRowHandle = -2147483648;
        internal readonly DataGridView Dgv;
        object dataSource; string dataMember = "";
        BaseView mainView; int lockCount;
        public GridControl()
        {
            Dgv = new GridDataGridView { Dock = DockStyle.Fill, AutoGenerateColumns = false, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false, BackgroundColor = SystemColors.Window,
                RowHeadersWidth = 24, AllowUserToResizeRows = false };
            Controls.Add(Dgv);
            Dgv.KeyDown += (s, e) => ProcessGridKey?.Invoke(this, e);
            // a click, double-click, mouse button or focus on its table is the grid control's own too, as on the real control
            Dgv.Click += (s, e) => OnClick(e); Dgv.DoubleClick += (s, e) => OnDoubleClick(e); Dgv.GotFocus += (s, e) => OnGotFocus(e);
            Dgv.MouseDown += (s, e) => OnMouseDown(e); Dgv.MouseUp += (s, e) => OnMouseUp(e);
            ViewCollection = new ViewRepositoryCollection(this);
            LevelTree = new GridLevelNode { Grid = this };
        }
        public object DataSource { get => dataSource; set { dataSource = value; Rebind(); } }
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; Rebind(); } }
        public BaseView MainView
        {
            get { if (mainView == null && lockCount == 0) MainView = CreateDefaultView(); return mainView; }
            set { if (mainView != null) mainView.Detach(); mainView = value; if (value != null) { value.GridControl = this; if (!ViewCollection.Contains(value)) ViewCollection.Add(value); } Rebind(); }
        }
        internal BaseView MainViewCore => mainView;
        public BaseView DefaultView => MainView;
        /// <summary>
        /// The setter ignores its value in this stub, so the focused view is always the main view.
        /// In DevExpress, setting FocusedView moves focus to the given view, for example a detail
        /// view.
        /// </summary>
        public BaseView FocusedView { get => MainView; set { } }
        public ViewRepositoryCollection ViewCollection { get; }
        public ViewRepositoryCollection Views => ViewCollection;
        public GridLevelNode LevelTree { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public GridControlNavigator EmbeddedNavigator { get; } = new GridControlNavigator();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public DevExpress.Utils.Menu.IDXMenuManager MenuManager { get; set; }
        public DevExpress.Utils.ToolTipController ToolTipController { get; set; }
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public bool IsFocused => ContainsFocus;
        public event KeyEventHandler ProcessGridKey;
        public void BeginInit() => lockCount++;
        public void EndInit() { if (--lockCount <= 0) { lockCount = 0; Rebind(); } }
        public void BeginUpdate() => lockCount++;
        public void EndUpdate() => EndInit();
        public void ForceInitialize() { if (mainView == null) { var v = MainView; } Rebind(); }
        protected virtual void RegisterAvailableViewsCore(Registrator.InfoCollection collection)
        {
            collection.Add(new Registrator.GridInfoRegistrator());
        }
        protected virtual BaseView CreateDefaultView() => CreateView("GridView");
        public BaseView CreateView(string viewName)
        {
            var c = new Registrator.InfoCollection(); RegisterAvailableViewsCore(c);
            foreach (Registrator.BaseInfoRegistrator r in c) if (r.ViewName == viewName) return r.CreateView(this);
            return new GridView(this);
        }
        /// <summary>
        /// This stub returns the main view wherever the point lies. DevExpress returns the view
        /// under the point, which can be a detail view, or null when no view is there.
        /// </summary>
        public BaseView GetViewAt(Point pt) => MainView;
        /// <summary>
        /// This does nothing in this stub, unlike DevExpress, where it opens a print preview window
        /// of the grid.
        /// </summary>
        public void ShowPrintPreview() { }
        /// <summary>
        /// This does nothing in this stub, unlike DevExpress, where it sends the grid to the
        /// printer.
        /// </summary>
        public void Print() { }
        public void ExportToXls(string path) => MainView.ExportToXls(path);
        public void ExportToXlsx(string path) => MainView.ExportToXlsx(path);
        public void ExportToPdf(string path) => MainView.ExportToPdf(path);
        public void ExportToCsv(string path) => MainView.ExportToCsv(path);
        public void ExportToText(string path) => MainView.ExportToText(path);

        internal bool Binding;
        internal void Rebind()
        {
            if (lockCount > 0 || mainView == null) return;
            mainView.Bind(ListBindingHelper.GetList(dataSource, dataMember) as IList);
        }
        // master-detail, plainly: one grid under the master rows, its view the level's, listing the detail rows of the expanded master rows
        GridControl detail; readonly HashSet<System.Data.DataRow> expanded = new HashSet<System.Data.DataRow>();
        internal int DetailGridHeight => detail?.Height ?? 0;
        internal void ShowDetail(BaseView view, System.Data.DataRelation rel, System.Data.DataRow row)
        {
            if (detail == null)
            {
                detail = new GridControl { Dock = DockStyle.Bottom }; Controls.Add(detail);
                var d = detail.Dgv; // its height follows its rows
                void Fit() => detail.Height = d.Rows.Cast<DataGridViewRow>().Sum(r => r.Height) + (d.ColumnHeadersVisible ? d.ColumnHeadersHeight : 0) + 2;
                d.RowHeightChanged += (s, e) => Fit(); d.RowsAdded += (s, e) => Fit(); d.RowsRemoved += (s, e) => Fit(); d.DataBindingComplete += (s, e) => Fit();
            }
            if (detail.MainViewCore != view) detail.MainView = view;
            expanded.RemoveWhere(r => r.Table != rel.ParentTable || r.RowState == System.Data.DataRowState.Deleted || r.RowState == System.Data.DataRowState.Detached);
            expanded.Add(row);
            string Key(System.Data.DataRow r) => string.Join(" AND ", rel.ChildColumns.Select((c, i) => "[" + c.ColumnName + "] = '" + Convert.ToString(r[rel.ParentColumns[i]]).Replace("'", "''") + "'"));
            detail.DataSource = new System.Data.DataView(rel.ChildTable) { RowFilter = string.Join(" OR ", expanded.Select(r => "(" + Key(r) + ")")) };
        }
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); if (Visible && lockCount == 0 && mainView is ColumnView cv && mainView.hooked) cv.ApplyOptions(Dgv); }
        protected override void Dispose(bool disposing) { if (disposing) Dgv.Dispose(); base.Dispose(disposing); }
    }

    class GridDataGridView : DataGridView
    {
        public GridDataGridView() { DoubleBuffered = true; }
        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e) { e.ThrowException = false; }
        // Enter in a cell's in-place editor goes on to the editor (its KeyDown ends the edit and the row stays focused, as on
        // the real grid); the table moves no row down. Escape goes on to it too (its KeyDown cancels that cell's edit): the
        // form's CancelButton does not take it
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData == Keys.Enter || keyData == Keys.Escape) && (Parent as GridControl)?.MainViewCore is ColumnView v && v.ActiveEditor != null) return false;
            return base.ProcessDialogKey(keyData);
        }
        // the keys held with a press (MK_SHIFT, MK_CONTROL), which come with its message
        Keys held;
        protected override void WndProc(ref Message m)
        {
            if (m.Msg != 0x201) { base.WndProc(ref m); return; }
            held = ((m.WParam.ToInt64() & 4) != 0 ? Keys.Shift : Keys.None) | ((m.WParam.ToInt64() & 8) != 0 ? Keys.Control : Keys.None);
            base.WndProc(ref m); held = Keys.None;
        }
        // a click on a row's indicator focuses that row too, as on the real grid (the table only selects it)
        protected override void OnMouseDown(MouseEventArgs e)
        {
            var was = SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).ToList(); int from = CurrentCell?.RowIndex ?? -1;
            base.OnMouseDown(e);
            var t = HitTest(e.X, e.Y); var col = CurrentCell?.ColumnIndex ?? Columns.GetFirstColumn(DataGridViewElementStates.Visible)?.Index;
            if (e.Button == MouseButtons.Left && t.Type == DataGridViewHitTestType.RowHeader && t.RowIndex >= 0 && t.RowIndex != CurrentCell?.RowIndex && col != null) SetCurrentCellAddressCore(col.Value, t.RowIndex, true, false, false);
            // with multiple selection a Ctrl-click adds the row to the selection or takes it out, a Shift-click selects the rows from
            // the focused one to it, as on the real grid (Mono's table keeps the clicked row alone)
            if (!MultiSelect || held == Keys.None || e.Button != MouseButtons.Left || t.RowIndex < 0 || t.Type != DataGridViewHitTestType.Cell && t.Type != DataGridViewHitTestType.RowHeader) return;
            if (held.HasFlag(Keys.Shift) && from >= 0) was = Enumerable.Range(Math.Min(from, t.RowIndex), Math.Abs(from - t.RowIndex) + 1).ToList();
            else if (!was.Remove(t.RowIndex)) was.Add(t.RowIndex);
            ClearSelection(); foreach (var i in was) Rows[i].Selected = true;
        }
    }

    public class GridControlNavigator
    {
        public Padding Margin { get; set; }
    }

    public class ViewRepositoryCollection : CollectionBase
    {
        readonly GridControl grid;
        internal ViewRepositoryCollection(GridControl g) { grid = g; }
        public BaseView this[int i] => (BaseView)List[i];
        public int Add(BaseView v) { v.GridControl = grid; return List.Add(v); }
        public void AddRange(BaseView[] views) { foreach (var v in views) Add(v); }
        public bool Contains(BaseView v) => List.Contains(v);
        public void Remove(BaseView v) => List.Remove(v);
    }

    public class GridLevelNode
    {
        internal GridControl Grid;
        public GridLevelNode() { Nodes = new GridLevelNodeCollection(this); }
        public string RelationName { get; set; }
        public BaseView LevelTemplate { get; set; }
        public GridLevelNodeCollection Nodes { get; }
        public GridLevelNode Parent { get; internal set; }
        public bool HasChildren => Nodes.Count > 0;
    }
    public class GridLevelNodeCollection : CollectionBase
    {
        readonly GridLevelNode owner;
        internal GridLevelNodeCollection(GridLevelNode o) { owner = o; }
        public GridLevelNode this[int i] => (GridLevelNode)List[i];
        public GridLevelNode this[string relation] { get { foreach (GridLevelNode n in List) if (n.RelationName == relation) return n; return null; } }
        public int Add(GridLevelNode n) { n.Parent = owner; return List.Add(n); }
        public GridLevelNode Add(string relationName, BaseView template) { var n = new GridLevelNode { RelationName = relationName, LevelTemplate = template }; Add(n); return n; }
        public void AddRange(GridLevelNode[] nodes) { foreach (var n in nodes) Add(n); }
    }
}

namespace DevExpress.XtraGrid.Registrator
{
    public abstract class BaseInfoRegistrator
    {
        public abstract string ViewName { get; }
        public abstract BaseView CreateView(GridControl grid);
        public virtual BaseViewPainter CreatePainter(BaseView view) => new BaseViewPainter(view);
    }
    public class GridInfoRegistrator : BaseInfoRegistrator
    {
        public override string ViewName => "GridView";
        public override BaseView CreateView(GridControl grid) => new GridView(grid);
        public override BaseViewPainter CreatePainter(BaseView view) => new Views.Grid.Drawing.GridPainter(view as GridView);
    }
    public class InfoCollection : CollectionBase
    {
        public int Add(BaseInfoRegistrator r) => List.Add(r);
    }
}
