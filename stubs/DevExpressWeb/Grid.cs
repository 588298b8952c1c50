// Stand-in for DevExpress's ASPxGridView: a grid that binds its DataSource (DataTable, DataView or list) and renders
// the rows as an HTML table with its columns' captions, one row per record; selection, focus and row values for the
// code-behind; callbacks come in as post-backs to the grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public enum GridViewRowType { Data, Group, Header, Filter, Footer, EmptyDataRow, InlineEdit, EditForm, Detail, Preview, PagerRow, Title, EditingErrorRow }

    public class GridViewColumn
    {
        public string Name { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public Unit Width { get; set; }
        public int Index { get; internal set; }
        public ASPxGridView Grid { get; internal set; }
    }
    public class GridViewDataColumn : GridViewColumn
    {
        public GridViewDataColumn() { }
        public GridViewDataColumn(string fieldName) { FieldName = fieldName; Caption = fieldName; }
        public GridViewDataColumn(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public string FieldName { get; set; }
        public ITemplate DataItemTemplate { get; set; }
    }
    public class GridViewDataTextColumn : GridViewDataColumn
    {
        public GridViewDataTextColumn() { }
        public GridViewDataTextColumn(string fieldName) : base(fieldName) { }
        public GridViewDataTextColumn(string fieldName, string caption) : base(fieldName, caption) { }
    }
    public class GridViewCommandColumn : GridViewColumn { }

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
        protected override void InsertItem(int index, GridViewColumn item) { item.Grid = Grid; base.InsertItem(index, item); }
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
        public void SelectRow(int visibleIndex) { rows.Add(visibleIndex); }
        public void UnselectRow(int visibleIndex) { rows.Remove(visibleIndex); }
        public void SelectAll() { for (int i = 0; i < grid.VisibleRowCount; i++) rows.Add(i); }
        public void UnselectAll() { rows.Clear(); }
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

    public class ASPxGridView : ASPxWebControl, IPostBackEventHandler
    {
        readonly List<object> rows = new List<object>();
        public ASPxGridView() : base(HtmlTextWriterTag.Div) { Columns = new GridViewColumnCollection { Grid = this }; Selection = new GridViewSelection(this); }
        public object DataSource { get; set; }
        public string DataSourceID { get; set; }
        public string KeyFieldName { get; set; }
        public GridViewColumnCollection Columns { get; }
        public GridViewSelection Selection { get; }
        public int FocusedRowIndex { get; set; } = -1;
        public int PageIndex { get; set; }
        public int VisibleRowCount { get { return rows.Count; } }
        public bool AutoGenerateColumns { get; set; } = true;
        public event ASPxGridViewTableRowEventHandler HtmlRowPrepared;
        public event ASPxGridViewTableRowEventHandler HtmlRowCreated;
        public event ASPxGridViewTableDataCellEventHandler HtmlDataCellPrepared;
        public event ASPxGridViewCustomCallbackEventHandler CustomCallback;
        public event EventHandler DataBound;

        public override void DataBind()
        {
            OnDataBinding(EventArgs.Empty);
            rows.Clear();
            IEnumerable src = DataSource as IEnumerable;
            if (DataSource is DataTable dt) src = dt.DefaultView;
            else if (DataSource is DataSet ds && ds.Tables.Count > 0) src = ds.Tables[0].DefaultView;
            if (src != null) foreach (object o in src) rows.Add(o);
            if (Columns.Count == 0 && AutoGenerateColumns && src is DataView dv)
                foreach (DataColumn c in dv.Table.Columns) Columns.Add(new GridViewDataTextColumn(c.ColumnName));
            DataBound?.Invoke(this, EventArgs.Empty);
        }

        static object Field(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            if (row is DataRowView rv) return rv.Row.Table.Columns.Contains(name) ? rv[name] : null;
            if (row is DataRow r) return r.Table.Columns.Contains(name) ? r[name] : null;
            var p = TypeDescriptor.GetProperties(row)[name];
            return p == null ? null : p.GetValue(row);
        }

        public object GetRowValues(int visibleIndex, params string[] fieldNames)
        {
            if (visibleIndex < 0 || visibleIndex >= rows.Count) return null;
            if (fieldNames.Length == 1 && !fieldNames[0].Contains(";")) return Field(rows[visibleIndex], fieldNames[0]);
            var names = fieldNames.Length == 1 ? fieldNames[0].Split(';') : fieldNames;
            var values = new object[names.Length];
            for (int i = 0; i < names.Length; i++) values[i] = Field(rows[visibleIndex], names[i]);
            return values;
        }
        public object GetRowValuesByKeyValue(object keyValue, params string[] fieldNames)
        {
            for (int i = 0; i < rows.Count; i++)
                if (Equals(Convert.ToString(Field(rows[i], KeyFieldName)), Convert.ToString(keyValue))) return GetRowValues(i, fieldNames);
            return null;
        }
        public object GetRow(int visibleIndex) { return visibleIndex >= 0 && visibleIndex < rows.Count ? rows[visibleIndex] : null; }
        public List<object> GetSelectedFieldValues(params string[] fieldNames)
        {
            var list = new List<object>();
            foreach (int i in Selection.rows) list.Add(GetRowValues(i, fieldNames));
            return list;
        }

        public void RaisePostBackEvent(string eventArgument)
        {
            CustomCallback?.Invoke(this, new ASPxGridViewCustomCallbackEventArgs(eventArgument));
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            var table = new Table { CssClass = "dxgvTable" };
            var header = new TableRow();
            var cols = new List<GridViewColumn>();
            foreach (GridViewColumn c in Columns) if (c.Visible) cols.Add(c);
            foreach (var c in cols) header.Cells.Add(new TableHeaderCell { Text = System.Web.HttpUtility.HtmlEncode(c.Caption ?? (c as GridViewDataColumn)?.FieldName ?? c.Name) });
            table.Rows.Add(header);
            for (int i = 0; i < rows.Count; i++)
            {
                var tr = new TableRow();
                object key = Field(rows[i], KeyFieldName);
                foreach (var c in cols)
                {
                    var d = c as GridViewDataColumn;
                    object v = d == null ? null : Field(rows[i], d.FieldName);
                    var cell = new TableCell { Text = System.Web.HttpUtility.HtmlEncode(Convert.ToString(v)) };
                    tr.Cells.Add(cell);
                    if (d != null) HtmlDataCellPrepared?.Invoke(this, new ASPxGridViewTableDataCellEventArgs(cell, d, i, key, v) { Grid = this });
                }
                if (Selection.IsRowSelected(i) || FocusedRowIndex == i) tr.CssClass = "dxgvFocusedRow";
                HtmlRowCreated?.Invoke(this, new ASPxGridViewTableRowEventArgs(tr, i, GridViewRowType.Data, key) { Grid = this });
                HtmlRowPrepared?.Invoke(this, new ASPxGridViewTableRowEventArgs(tr, i, GridViewRowType.Data, key) { Grid = this });
                table.Rows.Add(tr);
            }
            table.RenderControl(writer);
            base.RenderContents(writer);
        }
    }
}
