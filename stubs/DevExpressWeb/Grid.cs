// Stand-in for DevExpress's ASPxGridView: a grid that binds its DataSource (DataTable, DataView or list) and renders
// the rows as an HTML table with its columns' captions, one row per record; selection, focus and row values for the
// code-behind; callbacks come in as post-backs to the grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Web.UI;
using System.Linq;
using System.Web;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public enum GridViewRowType { Data, Group, Header, Filter, Footer, EmptyDataRow, InlineEdit, EditForm, Detail, Preview, PagerRow, Title, EditingErrorRow, PagerEmptyRow }

    public class Paddings { public Unit Padding { get; set; } public Unit PaddingLeft { get; set; } public Unit PaddingRight { get; set; } public Unit PaddingTop { get; set; } public Unit PaddingBottom { get; set; } }
    public class BorderSettings { public BorderStyle BorderStyle { get; set; } public Unit BorderWidth { get; set; } public System.Drawing.Color BorderColor { get; set; } }
    public partial class AppearanceStyle : TableItemStyle { public Paddings Paddings { get; } = new Paddings(); public BorderSettings Border { get; } = new BorderSettings(); public new DevExpress.Utils.DefaultBoolean Wrap { get { return base.Wrap ? DevExpress.Utils.DefaultBoolean.True : DevExpress.Utils.DefaultBoolean.False; } set { base.Wrap = value != DevExpress.Utils.DefaultBoolean.False; } } }
    public class EditPropertiesBase { public string DisplayFormatString { get; set; } public object DataSource { get; set; } public string TextField { get; set; } public string ValueField { get; set; } }
    public class GridViewDataColumnSettings { public DevExpress.Utils.DefaultBoolean AllowHeaderFilter { get; set; } public DevExpress.Utils.DefaultBoolean AllowSort { get; set; } public DevExpress.Utils.DefaultBoolean AllowAutoFilter { get; set; } }

    public class GridViewColumn
    {
        public string FieldName { get; set; }
        public AppearanceStyle CellStyle { get; } = new AppearanceStyle();
        public AppearanceStyle HeaderStyle { get; } = new AppearanceStyle();
        public int ExportWidth { get; set; }
        public ITemplate HeaderTemplate { get; set; }
        public ITemplate DataItemTemplate { get; set; }
        public string Name { get; set; }
        public string Caption { get; set; }
        bool visible = true;
        public bool Visible { get { return visible; } set { visible = value; if (value && visibleIndex < 0) visibleIndex = 0; } }
        int visibleIndex;
        // as in DevExpress, a column given a place (0 or more) shows, one given -1 is hidden (its cells are drawn hidden,
        // so that the pages' scripts still read them)
        public int VisibleIndex { get { return visibleIndex; } set { visibleIndex = value; if (value >= 0) visible = true; } }
        public Unit Width { get; set; }
        public int Index { get; internal set; }
        public ASPxGridView Grid { get; internal set; }
    }
    public class GridViewDataColumn : GridViewColumn
    {
        public GridViewDataColumn() { }
        public GridViewDataColumn(string fieldName) { FieldName = fieldName; Caption = fieldName; }
        public GridViewDataColumn(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public EditPropertiesBase PropertiesEdit { get; } = new EditPropertiesBase();
        public GridViewDataColumnSettings Settings { get; } = new GridViewDataColumnSettings();
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public int SortIndex { get; set; } = -1;
        public int GroupIndex { get; set; } = -1;
    }
    public class GridViewDataTextColumn : GridViewDataColumn
    {
        public EditPropertiesBase PropertiesTextEdit { get { return PropertiesEdit; } }
        public GridViewDataTextColumn() { }
        public GridViewDataTextColumn(string fieldName) : base(fieldName) { }
        public GridViewDataTextColumn(string fieldName, string caption) : base(fieldName, caption) { }
    }
    public class GridViewDataDateColumn : GridViewDataColumn { public GridViewDataDateColumn() { } public GridViewDataDateColumn(string f) : base(f) { } public EditPropertiesBase PropertiesDateEdit { get { return PropertiesEdit; } } }
    public class GridViewDataComboBoxColumn : GridViewDataColumn { public GridViewDataComboBoxColumn() { } public GridViewDataComboBoxColumn(string f) : base(f) { } public EditPropertiesBase PropertiesComboBox { get { return PropertiesEdit; } } }
    public partial class GridViewDataImageColumn : GridViewDataColumn { public GridViewDataImageColumn() { } public GridViewDataImageColumn(string f) : base(f) { } }
    public enum GridCommandButtonRenderMode { Default, Link, Image, Button }
    public class GridViewCommandColumn : GridViewColumn { public bool ShowSelectCheckbox { get; set; } public GridCommandButtonRenderMode ButtonRenderMode { get; set; } }
    public enum GridViewEditingMode { Inline, EditForm, EditFormAndDisplayRow, PopupEditForm, Batch }
    public enum GridViewBatchEditMode { Cell, Row }
    
    /// <summary>The control that a cell template is instantiated in: its row's data item and index.</summary>
    public class GridViewDataItemTemplateContainer : Control, INamingContainer, IDataItemContainer
    {
        public GridViewDataItemTemplateContainer(ASPxGridView grid, object row, int visibleIndex, GridViewColumn column) { Grid = grid; DataItem = row; VisibleIndex = visibleIndex; Column = column; }
        public ASPxGridView Grid { get; }
        public object DataItem { get; }
        public int VisibleIndex { get; }
        public GridViewColumn Column { get; }
        public object KeyValue { get { return Grid.GetRowValues(VisibleIndex, Grid.KeyFieldName); } }
        public string Text { get { return Convert.ToString(Column?.FieldName == null ? null : Grid.GetRowValues(VisibleIndex, Column.FieldName)); } }
        public int DataItemIndex { get { return VisibleIndex; } }
        public int DisplayIndex { get { return VisibleIndex; } }
    }
    public class GridViewHeaderTemplateContainer : Control, INamingContainer { public GridViewHeaderTemplateContainer(GridViewColumn column) { Column = column; } public GridViewColumn Column { get; } }
    public class GridViewEditItemTemplateContainer : GridViewDataItemTemplateContainer { public GridViewEditItemTemplateContainer(ASPxGridView g, object r, int i, GridViewColumn c) : base(g, r, i, c) { } }

    public class ASPxSummaryItem
    {
        public ASPxSummaryItem() { }
        public ASPxSummaryItem(string fieldName, DevExpress.Data.SummaryItemType type) { FieldName = fieldName; SummaryType = type; }
        public string FieldName { get; set; }
        public string ShowInColumn { get; set; }
        public string ShowInGroupFooterColumn { get; set; }
        public string DisplayFormat { get; set; }
        public DevExpress.Data.SummaryItemType SummaryType { get; set; }
    }
    public class ASPxSummaryItemCollection : Collection<ASPxSummaryItem> { }

    public class GridViewBehaviorSettings { public bool AllowGroup { get; set; } = true; public bool AllowFocusedRow { get; set; } public bool AllowSort { get; set; } = true; public bool AllowSelectSingleRowOnly { get; set; } public bool AllowSelectByRowClick { get; set; } }
    public class GridViewTextSettings { public string EmptyDataRow { get; set; } }
    public class GridViewSettings { public bool ShowFooter { get; set; } public bool ShowPreview { get; set; } public bool ShowColumnHeaders { get; set; } = true; public int VerticalScrollableHeight { get; set; } public GridLines GridLines { get; set; } public GridViewStatusBarMode ShowFilterBar { get; set; } }
    public class GridViewBatchEditSettings { public GridViewBatchEditMode EditMode { get; set; } }
    public class GridViewEditingSettings { public int EditFormColumnCount { get; set; } = 2; public GridViewEditingMode Mode { get; set; } public GridViewBatchEditSettings BatchEditSettings { get; } = new GridViewBatchEditSettings(); }
    public class GridViewPagerSettings { public int PageSize { get; set; } = 10; public PagerMode Mode { get; set; } }
    public enum PagerMode { ShowPager, ShowAllRecords, EndlessPaging }
    public class GridViewTemplates { public ITemplate EditForm { get; set; } public ITemplate DetailRow { get; set; } }
    public class GridViewStyles { public AppearanceStyle Header { get; } = new AppearanceStyle(); public AppearanceStyle Cell { get; } = new AppearanceStyle(); public AppearanceStyle AlternatingRow { get; } = new AppearanceStyle(); public AppearanceStyle AlternatingRowCell { get; } = new AppearanceStyle(); public AppearanceStyle Indent { get; } = new AppearanceStyle(); public AppearanceStyle IndentWithButton { get; } = new AppearanceStyle(); }

    public class GridViewColumnCollection : Collection<GridViewColumn>
    {
        internal ASPxGridView Grid;
        public GridViewColumn this[string name]
        {
            get
            {
                foreach (GridViewColumn c in this)
                    if (c.Name == name || (c is GridViewDataColumn d && d.FieldName == name) || c.Caption == name) return c;
                return null;
            }
        }
        protected override void InsertItem(int index, GridViewColumn item) { item.Grid = Grid; base.InsertItem(index, item); for (int i = 0; i < Count; i++) this[i].Index = i; }
    }

    public class Collection<T> : System.Collections.ObjectModel.Collection<T>
    {
        public void AddRange(IEnumerable<T> items) { foreach (var i in items) Add(i); }
    }

    public class GridViewSelection
    {
        readonly ASPxGridView grid;
        internal readonly HashSet<int> rows = new HashSet<int>();
        internal GridViewSelection(ASPxGridView g) { grid = g; }
        public void SelectRow(int visibleIndex) { if (grid.SettingsBehavior.AllowSelectSingleRowOnly) rows.Clear(); rows.Add(visibleIndex); }
        internal readonly List<object> keys = new List<object>();   // rows selected by key before they were bound: selected once bound, as the real grid keeps its selection by key
        public void SelectRowByKey(object keyValue) { int i = grid.FindVisibleIndexByKeyValue(keyValue); if (i >= 0) SelectRow(i); else keys.Add(keyValue); }
        public void UnselectRow(int visibleIndex) { rows.Remove(visibleIndex); }
        public void SetSelection(int visibleIndex, bool selected) { if (selected) SelectRow(visibleIndex); else UnselectRow(visibleIndex); }
        public void SelectAll() { for (int i = 0; i < grid.VisibleRowCount; i++) rows.Add(i); }
        public void UnselectAll() { rows.Clear(); keys.Clear(); }
        public bool IsRowSelected(int visibleIndex) { return rows.Contains(visibleIndex); }
        public int Count { get { return rows.Count; } }
    }

    public class ASPxGridViewTableRowEventArgs : EventArgs
    {
        public ASPxGridViewTableRowEventArgs(TableRow row, int visibleIndex, GridViewRowType type, object keyValue) { Row = row; VisibleIndex = visibleIndex; RowType = type; KeyValue = keyValue; }
        public TableRow Row { get; }
        public int VisibleIndex { get; }
        public GridViewRowType RowType { get; }
        public object KeyValue { get; }
        internal ASPxGridView Grid;
        public object GetValue(string fieldName) { return Grid.GetRowValues(VisibleIndex, fieldName); }
    }
    public class ASPxGridViewTableDataCellEventArgs : EventArgs
    {
        public ASPxGridViewTableDataCellEventArgs(TableCell cell, GridViewDataColumn column, int visibleIndex, object keyValue, object cellValue) { Cell = cell; DataColumn = column; VisibleIndex = visibleIndex; KeyValue = keyValue; CellValue = cellValue; }
        public TableCell Cell { get; }
        public GridViewDataColumn DataColumn { get; }
        public int VisibleIndex { get; }
        public object KeyValue { get; }
        public object CellValue { get; }
        internal ASPxGridView Grid;
        public object GetValue(string fieldName) { return Grid.GetRowValues(VisibleIndex, fieldName); }
    }
    public class ASPxGridViewCustomCallbackEventArgs : EventArgs
    {
        public ASPxGridViewCustomCallbackEventArgs(string parameters) { Parameters = parameters; }
        public string Parameters { get; }
    }
    public class ASPxGridViewAfterPerformCallbackEventArgs : EventArgs
    {
        public ASPxGridViewAfterPerformCallbackEventArgs(string callbackName, string[] args) { CallbackName = callbackName; Args = args; }
        public string CallbackName { get; }
        public string[] Args { get; }
    }
    public delegate void ASPxGridViewTableRowEventHandler(object sender, ASPxGridViewTableRowEventArgs e);
    public delegate void ASPxGridViewTableDataCellEventHandler(object sender, ASPxGridViewTableDataCellEventArgs e);
    public delegate void ASPxGridViewCustomCallbackEventHandler(object sender, ASPxGridViewCustomCallbackEventArgs e);

    public delegate void ASPxGridViewCustomButtonCallbackEventHandler(object sender, ASPxGridViewCustomButtonCallbackEventArgs e);

    /// <summary>What the grids share: rows found by key, the selected rows' values, the row the client scrolls to.</summary>
    public class ASPxGridBase : ASPxWebControl
    {
        public ASPxGridBase() : base(HtmlTextWriterTag.Div) { }
        public virtual int FindVisibleIndexByKeyValue(object keyValue) { return -1; }
        public virtual List<object> GetSelectedFieldValues(params string[] fieldNames) { return new List<object>(); }
        public int ScrollToVisibleIndexOnClient { get; set; } = -1;
    }

    public partial class ASPxGridView : ASPxGridBase, IPostBackEventHandler
    {
        readonly List<object> rows = new List<object>();
        readonly Dictionary<string, GridViewDataItemTemplateContainer> cells = new Dictionary<string, GridViewDataItemTemplateContainer>();
        readonly Dictionary<GridViewColumn, GridViewHeaderTemplateContainer> headers = new Dictionary<GridViewColumn, GridViewHeaderTemplateContainer>();
        Control editForm;
        public ASPxGridView() { Columns = new GridViewColumnCollection { Grid = this }; Selection = new GridViewSelection(this); Load += BindForRowPostBack; }
        object dataSource;
        // a grid bound again in a post-back makes its automatic columns as its DataBinding handler hands it the data
        // (the handler reads them next: Main's GrdShare_DataBinding)
        public object DataSource { get { return dataSource; } set { dataSource = value; if (rebinding) AutoColumns(); } }
        /// <summary>
        /// This is only stored. The stub never binds through the data source control this ID names,
        /// as DevExpress does, so only DataSource gives the grid its rows.
        /// </summary>
        public string DataSourceID { get; set; }
        public string KeyFieldName { get { return ViewState["kf"] as string; } set { ViewState["kf"] = value; } }   // kept across post-backs, as ClientVisible
        /// <summary>
        /// This is only stored, and no preview rows are drawn. DevExpress shows this field's text
        /// under each data row when Settings.ShowPreview is set.
        /// </summary>
        public string PreviewFieldName { get; set; }
        public string FilterExpression { get; set; }
        public GridViewColumnCollection Columns { get; }
        public List<GridViewColumn> VisibleColumns { get { return Columns.Where(c => c.Visible).ToList(); } }
        public GridViewSelection Selection { get; }
        int focusedRow = -1, focusSelected = -1;
        /// <summary>A row selected because it came back focused (ClientApi.cs) follows the focus the page moves.</summary>
        public int FocusedRowIndex { get { return focusedRow; } set { if (focusSelected >= 0 && value != focusSelected && Selection.Count == 1 && Selection.IsRowSelected(focusSelected)) Selection.UnselectRow(focusSelected); focusSelected = -1; focusedRow = value; } }
        public int PageIndex { get; set; }
        public int VisibleRowCount { get { if (rows.Count == 0) EnsureBound(); FollowSource(); return rows.Count; } }
        public bool AutoGenerateColumns { get; set; } = true;
        public int EditingRowVisibleIndex { get; private set; } = -1;
        public bool IsEditing { get { return EditingRowVisibleIndex >= 0; } }
        public GridViewBehaviorSettings SettingsBehavior { get; } = new GridViewBehaviorSettings();
        public GridViewTextSettings SettingsText { get; } = new GridViewTextSettings();
        public GridViewSettings Settings { get; } = new GridViewSettings();
        public GridViewEditingSettings SettingsEditing { get; } = new GridViewEditingSettings();
        /// <summary>
        /// PageSize and PageIndex are only stored, and RenderContents draws every row. DevExpress
        /// shows one page of PageSize rows unless the pager mode shows all records.
        /// </summary>
        public GridViewPagerSettings SettingsPager { get; } = new GridViewPagerSettings();
        public GridViewTemplates Templates { get; } = new GridViewTemplates();
        public GridViewStyles Styles { get; } = new GridViewStyles();
        /// <summary>
        /// These summaries are never computed or drawn here, and Settings.ShowFooter adds no
        /// footer. DevExpress shows total summaries in the grid's footer.
        /// </summary>
        public ASPxSummaryItemCollection TotalSummary { get; } = new ASPxSummaryItemCollection();
        public ASPxSummaryItemCollection GroupSummary { get; } = new ASPxSummaryItemCollection();
        public object MasterKeyValue { get; set; }
        public event ASPxGridViewTableRowEventHandler HtmlRowPrepared;
        public event ASPxGridViewTableRowEventHandler HtmlRowCreated;
        public event ASPxGridViewTableDataCellEventHandler HtmlDataCellPrepared;
        public event ASPxGridViewCustomCallbackEventHandler CustomCallback;
        public event ASPxGridViewCustomButtonCallbackEventHandler CustomButtonCallback;
        public event EventHandler DataBound;
        public event EventHandler<CustomColumnSortEventArgs> CustomColumnSort;

        /// <summary>
        /// Both are empty in this stub. In DevExpress, BeginUpdate stops the grid from updating
        /// until EndUpdate is called.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }
        /// <summary>
        /// This does nothing here. DevExpress expands every group row, and this stub makes no group
        /// rows.
        /// </summary>
        public void ExpandAll() { }
        public void ClearSort() { foreach (var c in Columns.OfType<GridViewDataColumn>()) { c.SortOrder = DevExpress.Data.ColumnSortOrder.None; c.SortIndex = -1; } }
        public void SortBy(GridViewColumn column, DevExpress.Data.ColumnSortOrder order)
        {
            if (column is GridViewDataColumn d) { d.SortOrder = order; d.SortIndex = 0; }
            SortRows();
        }
        /// <summary>
        /// This only gives the column group index 0 and returns 0, so the rows are neither grouped
        /// nor drawn under group rows. DevExpress groups the grid's data by that column.
        /// </summary>
        public int GroupBy(GridViewColumn column) { if (column is GridViewDataColumn d) d.GroupIndex = 0; return 0; }
        /// <summary>
        /// This is always false here, since the stub has no group rows. In DevExpress it is true
        /// for a group row's visible index.
        /// </summary>
        public bool IsGroupRow(int visibleIndex) { return false; }
        /// <summary>
        /// This is always null in this stub. DevExpress returns the summary computed for that group
        /// row.
        /// </summary>
        public object GetGroupSummaryValue(int visibleIndex, ASPxSummaryItem item) { return null; }
        public object GetMasterRowKeyValue() { return MasterKeyValue; }
        public void StartEdit(int visibleIndex) { EditingRowVisibleIndex = visibleIndex; }
        public void CancelEdit() { EditingRowVisibleIndex = -1; }
        /// <summary>
        /// This only ends the editing here. DevExpress's UpdateEdit saves the edited values,
        /// raising RowUpdating, before it ends the editing.
        /// </summary>
        public void UpdateEdit() { EditingRowVisibleIndex = -1; }
        public int ScrollToVisibleIndexOnClient { get; set; } = -1;

        public override void DataBind()
        {
            rows.Clear(); bound = null;   // the old rows go first: the page's DataBinding handler may sort (SortBy) the new ones
            OnDataBinding(EventArgs.Empty);
            IEnumerable src = (IEnumerable)SourceView() ?? DataSource as IEnumerable;
            // Only a table source read through a DataView is filtered here, and a list source
            // keeps all its rows. DevExpress applies FilterExpression to any data source.
            if (src is DataView view && !string.IsNullOrEmpty(FilterExpression))
            {
                try { view = new DataView(view.Table, FilterExpression, view.Sort, view.RowStateFilter); src = view; } catch (Exception) { }
            }
            bound = src as DataView;
            if (src != null) foreach (object o in src) rows.Add(o);
            Selection.rows.RemoveWhere(i => i >= rows.Count);   // a selected row the new data no longer has is dropped
            AutoColumns();
            SortRows();
            foreach (object k in Selection.keys.ToArray()) { Selection.keys.Remove(k); Selection.SelectRowByKey(k); }
            CreateTemplates();
            DataBound?.Invoke(this, EventArgs.Empty);
        }

        // a grid bound to a table's view follows the rows added to or taken from it after the binding, as the real grid
        // listens to the view's changes: its rows are read again (sorted as DataBind sorts them) where their count differs,
        // and its cell templates made again (its edit form, made when it is shown, is left to the page's template then)
        DataView bound;
        void FollowSource() { if (bound != null && bound.Count != rows.Count) { rows.Clear(); foreach (object o in bound) rows.Add(o); SortRows(); if (Columns.Any(c => c.DataItemTemplate != null)) CreateTemplates(); } }

        // the view a table source is read through: a DataView, a DataTable's, a DataSet's first table's
        DataView SourceView() => DataSource as DataView ?? (DataSource as DataTable)?.DefaultView ?? ((DataSource as DataSet)?.Tables.Count > 0 ? ((DataSet)DataSource).Tables[0].DefaultView : null);

        void AutoColumns()
        {
            var dv = SourceView();
            if (Columns.Count == 0 && AutoGenerateColumns && dv != null)
                foreach (DataColumn c in dv.Table.Columns) Columns.Add(c.DataType == typeof(DateTime) ? (GridViewColumn)new GridViewDataDateColumn(c.ColumnName) : new GridViewDataTextColumn(c.ColumnName));   // a date field gets a date column
        }

        void SortRows()
        {
            // Only the first column with a sort order is used. DevExpress sorts by every sorted
            // column in SortIndex order.
            var col = Columns.OfType<GridViewDataColumn>().FirstOrDefault(c => c.SortOrder != DevExpress.Data.ColumnSortOrder.None);
            if (col == null) return;
            Comparison<object> cmp = (a, b) =>
            {
                var e = new CustomColumnSortEventArgs(col, Field(a, col.FieldName), Field(b, col.FieldName)) { SortOrder = col.SortOrder, ListSourceRowIndex1 = rows.IndexOf(a), ListSourceRowIndex2 = rows.IndexOf(b), Row1 = a, Row2 = b };
                CustomColumnSort?.Invoke(this, e);
                int r = e.Handled ? e.Result : Comparer.Default.Compare(e.Value1 is DBNull ? null : e.Value1, e.Value2 is DBNull ? null : e.Value2);
                return col.SortOrder == DevExpress.Data.ColumnSortOrder.Descending ? -r : r;
            };
            var sorted = rows.ToList();
            sorted.Sort(cmp);
            rows.Clear(); rows.AddRange(sorted);
        }

        void CreateTemplates()
        {
            foreach (var c in cells.Values) Controls.Remove(c);
            foreach (var h in headers.Values) Controls.Remove(h);
            cells.Clear(); headers.Clear();
            for (int i = 0; i < rows.Count; i++)
                foreach (GridViewColumn c in Columns)
                    if (c.DataItemTemplate != null)
                    {
                        var cont = new GridViewDataItemTemplateContainer(this, rows[i], i, c) { ID = "cell" + i + "_" + c.Index };
                        c.DataItemTemplate.InstantiateIn(cont);
                        Controls.Add(cont);
                        cont.DataBind();
                        cells[i + "|" + c.Index] = cont;
                    }
            foreach (GridViewColumn c in Columns)
                if (c.HeaderTemplate != null)
                {
                    var h = new GridViewHeaderTemplateContainer(c) { ID = "header" + c.Index };
                    c.HeaderTemplate.InstantiateIn(h);
                    Controls.Add(h);
                    headers[c] = h;
                }
            if (Templates.EditForm != null && editForm == null)
            {
                editForm = new GridViewEditFormTemplateContainer { ID = "editform" };
                Controls.Add(editForm);
                Templates.EditForm.InstantiateIn(editForm);
            }
            CreateRows();
        }

        // The grid's rows are made as it builds them (binding, or its rows made again from the view state on a
        // post-back, before the posted values are read), each raising HtmlRowCreated once its cells' templates are
        // there, as the real grid does: a template's list filled there has its items when its posted value is loaded.
        // A row keeps what the handler gave it (attributes, style) for its rendering.
        readonly List<TableRow> htmlRows = new List<TableRow>();
        readonly List<object> htmlRowsFor = new List<object>();
        void CreateRows()
        {
            htmlRows.Clear(); htmlRowsFor.Clear();
            for (int i = 0; i < rows.Count; i++)
            {
                var tr = new TableRow();
                htmlRows.Add(tr); htmlRowsFor.Add(rows[i]);
                HtmlRowCreated?.Invoke(this, new ASPxGridViewTableRowEventArgs(tr, i, GridViewRowType.Data, Field(rows[i], KeyFieldName)) { Grid = this });
            }
        }

        public Control FindRowCellTemplateControl(int visibleIndex, GridViewDataColumn column, string id)
        {
            GridViewDataItemTemplateContainer c;
            if (column == null) { foreach (var kv in cells) if (kv.Key.StartsWith(visibleIndex + "|")) { var f = FindIn(kv.Value, id); if (f != null) return f; } return null; }
            return cells.TryGetValue(visibleIndex + "|" + column.Index, out c) ? FindIn(c, id) : null;
        }
        // also a control given a new ID after it was first looked up (Mono's FindControl keeps the names it read first)
        static Control FindIn(Control cell, string id)
        {
            var f = cell.FindControl(id);
            if (f != null) return f;
            foreach (Control k in cell.Controls) { if (string.Equals(k.ID, id, StringComparison.OrdinalIgnoreCase)) return k; if (!(k is INamingContainer) && (f = FindIn(k, id)) != null) return f; }
            return null;
        }
        public Control FindHeaderTemplateControl(GridViewColumn column, string id) { GridViewHeaderTemplateContainer h; return column != null && headers.TryGetValue(column, out h) ? h.FindControl(id) : null; }
        public Control FindEditFormTemplateControl(string id) { return editForm?.FindControl(id); }

        internal static object Field(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            if (row is DataRowView rv) return rv.Row.Table.Columns.Contains(name) ? rv[name] : null;
            if (row is DataRow r) return r.Table.Columns.Contains(name) ? r[name] : null;
            var p = TypeDescriptor.GetProperties(row)[name];
            return p == null ? null : p.GetValue(row);
        }

        public object GetRowValues(int visibleIndex, params string[] fieldNames)
        {
            if (rows.Count == 0) EnsureBound();
            FollowSource();
            if (visibleIndex < 0 || visibleIndex >= rows.Count) return null;
            if (fieldNames.Length == 1 && !fieldNames[0].Contains(";")) return Field(rows[visibleIndex], fieldNames[0]);
            var names = fieldNames.Length == 1 ? fieldNames[0].Split(';') : fieldNames;
            var values = new object[names.Length];
            for (int i = 0; i < names.Length; i++) values[i] = Field(rows[visibleIndex], names[i]);
            return values;
        }
        public override int FindVisibleIndexByKeyValue(object keyValue)
        {
            for (int i = 0; i < rows.Count; i++)
                if (Convert.ToString(Field(rows[i], KeyFieldName)) == Convert.ToString(keyValue)) return i;
            return -1;
        }
        public object GetRowValuesByKeyValue(object keyValue, params string[] fieldNames)
        {
            int i = FindVisibleIndexByKeyValue(keyValue);
            return i < 0 ? null : GetRowValues(i, fieldNames);
        }
        public object GetRow(int visibleIndex) { return visibleIndex >= 0 && visibleIndex < rows.Count ? rows[visibleIndex] : null; }
        public DataRow GetDataRow(int visibleIndex) { return (GetRow(visibleIndex) as DataRowView)?.Row ?? GetRow(visibleIndex) as DataRow; }
        public override List<object> GetSelectedFieldValues(params string[] fieldNames)
        {
            var list = new List<object>();
            foreach (int i in Selection.rows.OrderBy(x => x)) list.Add(GetRowValues(i, fieldNames));
            return list;
        }

        /// <summary>A post-back to the grid: "SELECT|i" selects (and focuses) a row, "CUSTOMBUTTON|id|i" a custom
        /// button, "INSERTROW|values" a new row (GridEditing.cs), anything else is the custom callback's parameter.</summary>
        public void RaisePostBackEvent(string eventArgument)
        {
            string[] p = (eventArgument ?? "").Split('|');
            if (p[0] == "SELECT" && p.Length > 1) { int i = int.Parse(p[1]); if (SettingsBehavior.AllowSelectSingleRowOnly) Selection.UnselectAll(); Selection.SelectRow(i); FocusedRowIndex = i; }
            else if (p[0] == "INSERTROW" && p.Length > 1) InsertRow(eventArgument.Substring(10));
            else if (p[0] == "SORT" && p.Length > 1) SortByHeader(int.Parse(p[1]));
            else if (p[0] == "CUSTOMBUTTON" && p.Length > 2) CustomButtonCallback?.Invoke(this, new ASPxGridViewCustomButtonCallbackEventArgs { ButtonID = p[1], VisibleIndex = int.Parse(p[2]) });
            else CustomCallback?.Invoke(this, new ASPxGridViewCustomCallbackEventArgs(eventArgument));
        }

        // A header's click ("SORT|<its place among the columns drawn>"): the grid sorts by that column alone, ascending,
        // and a second click sorts it the other way, as the real grid's headers do; the rows are read again in that order
        // (the page's DataBinding handler hands them, its DataBound handler reads them), each pair compared by
        // CustomColumnSort. The sort is kept with the columns across post-backs (GridState.cs).
        bool Sortable(GridViewColumn c) => c is GridViewDataColumn d && SettingsBehavior.AllowSort && d.Settings.AllowSort != DevExpress.Utils.DefaultBoolean.False;
        void SortByHeader(int place)
        {
            EnsureBound();
            if (savedColumns != null && Columns.Count == 0) RestoreColumns();
            var col = place < VisibleColumns.Count ? VisibleColumns[place] as GridViewDataColumn : null;
            if (col == null || !Sortable(col)) return;
            var order = col.SortOrder == DevExpress.Data.ColumnSortOrder.Ascending ? DevExpress.Data.ColumnSortOrder.Descending : DevExpress.Data.ColumnSortOrder.Ascending;
            ClearSort();
            SortBy(col, order);
            if (handsData) DataBind(); else CreateTemplates();
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            FollowSource();
            // a column's template given after DataBind (RelationForm's icon column) is made for its cells, as DevExpress does
            if (rows.Count > 0 && Columns.Any(c => c.DataItemTemplate != null && !cells.ContainsKey("0|" + c.Index))) CreateTemplates();
            var table = new Table { CssClass = "dxgvTable" };
            var cols = VisibleColumns;
            if (Settings.ShowColumnHeaders)
            {
                var header = new TableRow();
                foreach (var c in cols)
                {
                    header.Cells.Add(new TableHeaderCell { Text = headers.ContainsKey(c) ? "" : HttpUtility.HtmlEncode(c.Caption ?? c.FieldName ?? c.Name) });
                    if (c.VisibleIndex < 0) header.Cells[header.Cells.Count - 1].Style["display"] = "none";
                    else if (Sortable(c) && (c as GridViewDataColumn).SortOrder != DevExpress.Data.ColumnSortOrder.None && !headers.ContainsKey(c))
                        header.Cells[header.Cells.Count - 1].Text += (c as GridViewDataColumn).SortOrder == DevExpress.Data.ColumnSortOrder.Ascending ? " \u25B2" : " \u25BC";   // the sort glyph
                }
                // a click on a sortable column's header sorts by it (SortByHeader, by its place among the columns drawn)
                var sortable = cols.Select((c, k) => Sortable(c) && c.VisibleIndex >= 0 ? k : -1).Where(k => k >= 0).ToList();
                if (Page != null && sortable.Count > 0)
                {
                    Page.ClientScript.GetPostBackEventReference(this, "");
                    header.Attributes["onclick"] = "var h = event.target.closest('th'); if (h && [" + string.Join(",", sortable) + "].indexOf(h.cellIndex) >= 0 && !event.target.closest('input,select,textarea,a,label,button')) __doPostBack('" + UniqueID + "', 'SORT|' + h.cellIndex)";
                    header.Style["cursor"] = "pointer";
                }
                table.Rows.Add(header);
            }
            if (rows.Count == 0 && !string.IsNullOrEmpty(SettingsText.EmptyDataRow))
            {
                var tr = new TableRow();
                tr.Cells.Add(new TableCell { Text = HttpUtility.HtmlEncode(SettingsText.EmptyDataRow), ColumnSpan = Math.Max(1, cols.Count) });
                table.Rows.Add(tr);
            }
            if (htmlRowsFor.Count != rows.Count || htmlRowsFor.Where((r, k) => !ReferenceEquals(r, rows[k])).Any()) CreateRows();   // rows the grid came to without building them
            for (int i = 0; i < rows.Count; i++)
            {
                var tr = htmlRows[i];
                tr.Cells.Clear();
                object key = Field(rows[i], KeyFieldName);
                foreach (var c in cols)
                {
                    object v = Field(rows[i], c.FieldName);
                    var d = c as GridViewDataColumn;
                    string text = Convert.ToString(v);
                    if (d != null && !string.IsNullOrEmpty(d.PropertiesEdit.DisplayFormatString) && v != null && !(v is DBNull))
                        text = string.Format(d.PropertiesEdit.DisplayFormatString.Contains("{") ? d.PropertiesEdit.DisplayFormatString : "{0:" + d.PropertiesEdit.DisplayFormatString + "}", v);
                    var cell = new TableCell { Text = cells.ContainsKey(i + "|" + c.Index) ? "" : HttpUtility.HtmlEncode(text) };
                    if (c is GridViewDataImageColumn && cell.Text != "") cell.Text = "<img src=\"" + HttpUtility.HtmlAttributeEncode(string.Format(((GridViewDataImageColumn)c).PropertiesImage.ImageUrlFormatString ?? "{0}", text)) + "\" alt=\"\" />";   // an image column shows the image its value names
                    cell.Attributes["data-field"] = c.FieldName ?? c.Name ?? "";
                    if (c.VisibleIndex < 0) cell.Style["display"] = "none";
                    tr.Cells.Add(cell);
                    if (d != null) HtmlDataCellPrepared?.Invoke(this, new ASPxGridViewTableDataCellEventArgs(cell, d, i, key, v) { Grid = this });
                }
                tr.Attributes["data-key"] = Convert.ToString(key);
                // a click on a box, list, link, label or button in the row is that control's, not the row's selection
                tr.Attributes["onclick"] = Page == null ? "" : "if (!event.target.closest('input,select,textarea,a,label,button')) " + Page.ClientScript.GetPostBackEventReference(this, "SELECT|" + i);
                if (Selection.IsRowSelected(i) || FocusedRowIndex == i) tr.CssClass = "dxgvFocusedRow";
                HtmlRowPrepared?.Invoke(this, new ASPxGridViewTableRowEventArgs(tr, i, GridViewRowType.Data, key) { Grid = this });
                table.Rows.Add(tr);
            }
            // the template containers render in their cells
            table.RenderBeginTag(writer);
            foreach (TableRow tr in table.Rows)
            {
                tr.RenderBeginTag(writer);
                foreach (TableCell cell in tr.Cells)
                {
                    cell.RenderBeginTag(writer);
                    writer.Write(cell.Text);
                    int ri = table.Rows.GetRowIndex(tr) - (Settings.ShowColumnHeaders ? 1 : 0), ci = tr.Cells.GetCellIndex(cell);
                    if (ci < cols.Count)
                    {
                        GridViewDataItemTemplateContainer cont;
                        if (ri >= 0 && cells.TryGetValue(ri + "|" + cols[ci].Index, out cont)) cont.RenderControl(writer);
                        GridViewHeaderTemplateContainer h;
                        if (ri < 0 && headers.TryGetValue(cols[ci], out h)) h.RenderControl(writer);
                    }
                    cell.RenderEndTag(writer);
                }
                tr.RenderEndTag(writer);
                RenderDetailRow(writer, table.Rows.GetRowIndex(tr) - (Settings.ShowColumnHeaders ? 1 : 0), cols.Count);   // GridState.cs
            }
            table.RenderEndTag(writer);
            // The edit form is drawn after the table whatever SettingsEditing.Mode holds.
            // DevExpress places it by mode, for example in a popup for PopupEditForm.
            if (IsEditing && editForm != null) editForm.RenderControl(writer);
        }

        // Row editing through the edit form: the row being edited is kept across post-backs; a post-back to the grid
        // with "STARTEDIT|i" edits row i, "UPDATEEDIT" raises RowUpdating for the edited row (its key in Keys, the edit
        // form's editors holding their posted values), "CANCELEDIT" ends the editing, "DELETEROW|i" raises RowDeleting
        // (and RowDeleted) for row i. The edit form is made from Templates.EditForm when it is first needed.
        public event EventHandler<DevExpress.Web.Data.ASPxDataUpdatingEventArgs> RowUpdating;
        public event EventHandler<DevExpress.Web.Data.ASPxDataDeletingEventArgs> RowDeleting;
        public event EventHandler<DevExpress.Web.Data.ASPxDataDeletedEventArgs> RowDeleted;
        void EnsureEditForm()
        {
            if (editForm != null || Templates.EditForm == null) return;
            editForm = new GridViewEditFormTemplateContainer { ID = "editform" };
            Controls.Add(editForm);
            Templates.EditForm.InstantiateIn(editForm);
            editForm.DataBind();
            if (Page == null || !Page.IsPostBack) return;
            var posted = new List<Control> { editForm };
            for (int i = 0; i < posted.Count; i++) foreach (Control c in posted[i].Controls) posted.Add(c);
            foreach (var c in posted.OfType<IPostBackDataHandler>()) c.LoadPostData(((Control)c).UniqueID, Page.Request.Form);
        }
        void EditCommand(object sender, ASPxGridViewCustomCallbackEventArgs e)
        {
            string[] p = (e.Parameters ?? "").Split('|');
            if (!new[] { "STARTEDIT", "CANCELEDIT", "UPDATEEDIT", "DELETEROW" }.Contains(p[0])) return;
            int row = p.Length > 1 ? int.Parse(p[1]) : EditingRowVisibleIndex;
            object key = string.IsNullOrEmpty(KeyFieldName) ? row : GetRowValues(row, KeyFieldName);
            switch (p[0])
            {
                case "STARTEDIT": StartEdit(row); break;
                case "CANCELEDIT": CancelEdit(); break;
                case "UPDATEEDIT":
                    if (!IsEditing) break;
                    EnsureEditForm();
                    var u = new DevExpress.Web.Data.ASPxDataUpdatingEventArgs();
                    u.Keys[KeyFieldName ?? ""] = key;
                    RowUpdating?.Invoke(this, u);
                    if (!u.Cancel) CancelEdit();
                    break;
                case "DELETEROW":
                    var d = new DevExpress.Web.Data.ASPxDataDeletingEventArgs();
                    d.Keys[KeyFieldName ?? ""] = key;
                    RowDeleting?.Invoke(this, d);
                    RowDeleted?.Invoke(this, new DevExpress.Web.Data.ASPxDataDeletedEventArgs { AffectedRecords = d.Cancel ? 0 : 1 });
                    if (handsData) DataBind();   // the grid asks for its data again (the page's handler removed the row from it)
                    break;
            }
        }
    }
}
