// Stand-in for DevExpress's WinForms library: BaseView and ColumnView (rows, columns, focus, selection, in-place editors and events over the grid's DataGridView).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum ScrollVisibility { Never, Always, Auto }
    public enum GridAnimationType { Default, NeverAnimate, AnimateAllContent, AnimateFocusedItem }

    public class BaseViewPainter
    {
        public BaseViewPainter(BaseView view) { View = view; }
        public BaseView View { get; }
    }

    public abstract class BaseView : Component, ISupportInitialize
    {
        GridControl grid;
        public GridControl GridControl { get => grid; set => grid = value; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public string ViewCaption { get; set; }
        /// <summary>
        /// ParentView is always null in this stub, where DevExpress gives the master view of a
        /// detail view.
        /// </summary>
        public BaseView ParentView => null;
        /// <summary>
        /// SourceRowHandle is always the invalid row handle in this stub, where DevExpress gives
        /// the master row that a detail view was opened from.
        /// </summary>
        public int SourceRowHandle => GridControl.InvalidRowHandle;
        public void BeginInit() { }
        public void EndInit() { }
        public virtual void BeginUpdate() => grid?.BeginUpdate();
        public virtual void EndUpdate() => grid?.EndUpdate();
        public void Invalidate() => grid?.Dgv.Invalidate();
        public void Focus() => grid?.Dgv.Focus();
        public virtual Base.ViewInfo.BaseViewInfo GetViewInfo() => new Base.ViewInfo.BaseViewInfo(this);
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public string PaintStyleName { get; set; } = "";
        public object SourceRow => null;
        public Rectangle ViewRect => grid?.ClientRectangle ?? Rectangle.Empty;
        public void InvalidateRect(Rectangle r) => grid?.Dgv.Invalidate(r);
        public void ZoomView() { }
        /// <summary>
        /// This stub writes one tab-separated text line per column (field name, visible index,
        /// width), where DevExpress writes an XML layout of the whole view; RestoreLayoutFromStream
        /// here reads only lines in this stub's own three-field form and skips any other line.
        /// </summary>
        public void SaveLayoutToStream(System.IO.Stream stream)
        {
            var w = new System.IO.StreamWriter(stream);
            if (this is ColumnView cv) foreach (GridColumn c in cv.Columns) w.WriteLine(c.FieldName + "\t" + c.VisibleIndex + "\t" + c.Width);
            w.Flush();
        }
        public void RestoreLayoutFromStream(System.IO.Stream stream)
        {
            var r = new System.IO.StreamReader(stream); string l;
            while ((l = r.ReadLine()) != null)
            {
                var p = l.Split('\t'); var c = (this as ColumnView)?.Columns.ColumnByFieldName(p[0]);
                if (c != null && p.Length == 3) { c.VisibleIndex = int.Parse(p[1]); c.Width = int.Parse(p[2]); }
            }
        }
        public event EventHandler Click, DoubleClick, GotFocus, LostFocus, DataSourceChanged, Layout;
        public event MouseEventHandler MouseDown, MouseUp, MouseMove;
        public event KeyEventHandler KeyDown, KeyUp;
        public event KeyPressEventHandler KeyPress;
        internal void OnClick(EventArgs e) => Click?.Invoke(this, e);
        internal void OnDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal virtual void Bind(IList list, bool populate = true) { }
        internal virtual void Detach() { }
        internal bool hooked, ownFocus;
        internal void Hook(DataGridView d)
        {
            if (hooked) return; hooked = true;
            d.Click += (s, e) => { if (grid?.MainView == this) Click?.Invoke(this, e); };
            d.DoubleClick += (s, e) => { if (grid?.MainView == this) DoubleClick?.Invoke(this, e); };
            d.GotFocus += (s, e) => { if (grid?.MainView == this && !ownFocus) GotFocus?.Invoke(this, e); };
            d.LostFocus += (s, e) => { if (grid?.MainView == this) LostFocus?.Invoke(this, e); };
            d.MouseDown += (s, e) => { if (grid?.MainView == this) MouseDown?.Invoke(this, e); };
            d.MouseUp += (s, e) => { if (grid?.MainView == this) MouseUp?.Invoke(this, e); };
            d.MouseMove += (s, e) => { if (grid?.MainView == this) MouseMove?.Invoke(this, e); };
            d.KeyDown += (s, e) => { if (grid?.MainView == this) KeyDown?.Invoke(this, e); };
            d.KeyUp += (s, e) => { if (grid?.MainView == this) KeyUp?.Invoke(this, e); };
            d.KeyPress += (s, e) => { if (grid?.MainView == this) KeyPress?.Invoke(this, e); };
            HookMore(d);
        }
        internal virtual void HookMore(DataGridView d) { }
        internal void RaiseDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);
        /// <summary>
        /// Every export in this stub writes an empty file at the path, where DevExpress writes the
        /// view's rows in the named format.
        /// </summary>
        public virtual void ExportToXls(string path) => ExportToText(path);
        public virtual void ExportToXlsx(string path) => ExportToText(path);
        public virtual void ExportToPdf(string path) => ExportToText(path);
        public virtual void ExportToCsv(string path) => ExportToText(path);
        public virtual void ExportToText(string path) => System.IO.File.WriteAllText(path, "");
        /// <summary>
        /// ShowPrintPreview and Print do nothing in this stub, where DevExpress opens a print
        /// preview or prints the view.
        /// </summary>
        public void ShowPrintPreview() { }
        public void Print() { }
    }

    public abstract class ColumnView : BaseView
    {
        protected IList list;
        int lastFocused = GridControl.InvalidRowHandle; GridColumn lastFocusedColumn;
        protected ColumnView() { Columns = new GridColumnCollection(this); }
        public GridColumnCollection Columns { get; }
        public AppearanceObject PaintAppearance { get; } = new AppearanceObject();
        /// <summary>
        /// The filter string and its enabled flag are only stored in this stub and hide no rows,
        /// where DevExpress filters the view's rows by them; ClearColumnsFilter here only empties
        /// the string.
        /// </summary>
        public string ActiveFilterString { get; set; } = "";
        public bool ActiveFilterEnabled { get; set; } = true;
        internal string FindFilterText { get; set; } = "";
        public virtual object DataSource => list;
        public bool IsEditing => editor != null || (Dgv?.IsCurrentCellInEditMode ?? false);
        public DevExpress.XtraEditors.BaseEdit ActiveEditor => editor;
        DevExpress.XtraEditors.BaseEdit editor; int editRow; GridColumn editCol; bool closing; Point? click;
        internal virtual RepositoryItem EditorFor(int h, GridColumn c, bool forEditing) => c?.ColumnEdit;
        bool EditorOpenAt(int h, GridColumn col) => editor != null && editRow == h && editCol == col;
        void ShowInplace(int h, GridColumn col, RepositoryItem item, Point? at)
        {
            // the cell's editor is open already (an earlier show): it stays, with what is typed into it
            if (EditorOpenAt(h, col)) return;
            var d = Dgv; CloseInplace(true);
            var ed = item.CreateEditor(); editor = ed; editRow = h; editCol = col;
            ed.Bounds = d.GetCellDisplayRectangle(col.DgvColumn.Index, h, false);
            ed.EditValue = GetRowCellValue(h, col);
            ed.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Escape) { CloseOnKey(false); e.Handled = true; }
                else if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab) { CloseOnKey(true); e.Handled = true; }
            };
            d.Controls.Add(ed); ed.Focus();
            ShownEditor?.Invoke(this, EventArgs.Empty);
            // the click that opened the editor goes on to it, as DevExpress passes the mouse to the editor it opens: a click on
            // the cell's drop-down button opens the list at once
            if (at is Point p && ed is DevExpress.XtraEditors.ButtonEdit be) foreach (DevExpress.XtraEditors.Controls.EditorButton b in be.Properties.Buttons) if (be.ButtonBounds(b).Contains(p.X - ed.Left, p.Y - ed.Top)) { be.PerformClick(b); break; }
        }
        // A picture cell has no editing control of its own (the grid begins no edit there): a click goes to its picture editor's
        // Click, as DevExpress passes the mouse click on to the editor it opens (nothing to edit there, so none is shown).
        void ClickPicture(int h, GridColumn col)
        {
            var c = new CancelEventArgs(); ShowingEditor?.Invoke(this, c);
            if (c.Cancel || col == null || !(EditorFor(h, col, true) is RepositoryItemPictureEdit item)) return;
            Dgv.BeginInvoke(new Action(() => { using (var ed = item.CreateEditor()) { ed.EditValue = GetRowCellValue(h, col); item.RaiseClick(ed); } }));
        }
        // A check editor that CustomRowCellEdit gives one cell of a text column (a row's own editor) has no check box cell of the
        // table's: a click ticks or clears it, as the real check editor takes the click that opens it, and its CheckedChanged sees
        // the new state as the open editor's.
        void ClickCheck(int h, GridColumn col, RepositoryItemCheckEdit ce)
        {
            var c = new CancelEventArgs(); ShowingEditor?.Invoke(this, c);
            if (c.Cancel || col == null || !col.OptionsColumn.AllowEdit || ce.ReadOnly) return;
            CloseInplace(true);
            var v = ce.StateOf(GetRowCellValue(h, col)) == CheckState.Checked ? ce.ValueUnchecked : ce.ValueChecked;
            SetRowCellValue(h, col, v);
            var ed = ce.CreateEditor(); ce.LockEvents(); try { ed.EditValue = v; } finally { ce.UnLockEvents(); }
            editor = ed; editRow = h; editCol = col;
            try { ce.RaiseCheckedChanged(ed); } finally { editor = null; ed.Dispose(); }
        }
        internal void CloseInplace(bool post, bool left = false)
        {
            var ed = editor; if (ed == null || closing) return;
            // the editor validates its text (a lookup's ProcessNewValue) while it is still the active editor
            closing = true; try { if (post) ed.DoValidate(); } finally { closing = false; }
            // a cancelled edit (Escape) shows the cell's value again before the editor goes: leaving it takes no typed text
            if (!post) { ed.Properties.LockEvents(); try { ed.EditValue = GetRowCellValue(editRow, editCol); } finally { ed.Properties.UnLockEvents(); } }
            editor = null;
            if (post && !Equals(ed.EditValue, GetRowCellValue(editRow, editCol))) SetRowCellValue(editRow, editCol, ed.EditValue);
            // the focus is leaving the grid (left): its value is posted now, the editor goes once the control clicked holds the focus
            // (removed while the focus moves off it, it took the focus along: the control clicked had none and the typing was lost)
            if (left && ed.IsHandleCreated) { ed.BeginInvoke(new Action(() => { if (ed.IsDisposed) return; ed.Parent?.Controls.Remove(ed); ed.Dispose(); })); return; }
            ed.Parent?.Controls.Remove(ed); ed.Dispose();
        }
        // Enter ends the edit of the cell's in-place editor in any row (Escape cancels it); the focus the table takes back from it
        // is no focus of the view's from another control
        internal void CloseOnKey(bool post) { if (editor == null) return; ownFocus = true; try { CloseInplace(post); Dgv.Focus(); } finally { ownFocus = false; } }
        internal DataGridView Dgv => GridControl?.Dgv;
        bool IsMain => GridControl != null && GridControl.MainViewCore == this;
        public GridColumn FocusedColumn
        {
            get { var c = Dgv?.CurrentCell; return c == null || !IsMain ? lastFocusedColumn : Columns.ForDgv(Dgv.Columns[c.ColumnIndex]); }
            set { lastFocusedColumn = value; var d = Dgv; int h = FocusedRowHandle; if (IsMain && value?.DgvColumn != null && h >= 0 && value.DgvColumn.Visible) d.CurrentCell = d.Rows[h].Cells[value.DgvColumn.Index]; }
        }
        public int RowCount => IsMain ? Dgv.Rows.Count : list?.Count ?? 0;
        public int DataRowCount => RowCount;
        public virtual int FocusedRowHandle
        {
            get { if (!IsMain) return list != null && list.Count > 0 ? Math.Max(0, lastFocused) : GridControl.InvalidRowHandle; return Dgv.CurrentCell?.RowIndex ?? (lastFocused >= 0 && lastFocused < Dgv.Rows.Count ? lastFocused : GridControl.InvalidRowHandle); }
            set
            {
                if (!IsMain) { lastFocused = value; return; }
                if (newRow != null && !Same(GetRow(value), newRow)) EndNewRow();
                var d = Dgv;
                if (value >= d.Rows.Count) return;
                if (value < 0) { try { d.CurrentCell = null; } catch (InvalidOperationException) { } var p = lastFocused; lastFocused = GridControl.InvalidRowHandle; if (p != lastFocused) FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(p, lastFocused)); return; }
                var col = FocusedColumn?.DgvColumn is DataGridViewColumn fc && fc.Visible ? fc : d.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).FirstOrDefault();
                if (col == null) { lastFocused = value; return; }
                try { d.CurrentCell = d.Rows[value].Cells[col.Index]; } catch (InvalidOperationException) { }
                CheckFocus();
            }
        }
        public bool IsFirstRow => FocusedRowHandle == 0;
        public bool IsLastRow => FocusedRowHandle == RowCount - 1;
        public void MoveFirst() => FocusedRowHandle = 0;
        public void MoveLast() => FocusedRowHandle = RowCount - 1;
        public void MoveNext() { if (FocusedRowHandle < RowCount - 1) FocusedRowHandle = FocusedRowHandle + 1; }
        object SourceItem(int i)
        {
            if (list is DataView dv) return i >= 0 && i < dv.Table.Rows.Count ? dv.Table.Rows[i] : null;
            return list != null && i >= 0 && i < list.Count ? list[i] : null;
        }
        static bool Same(object bound, object src) => ReferenceEquals(bound, src) || bound is DataRowView v && ReferenceEquals(v.Row, src);
        public int GetRowHandle(int dataSourceIndex)
        {
            var o = SourceItem(dataSourceIndex); if (o == null) return GridControl.InvalidRowHandle;
            if (!IsMain) { for (int h = 0; h < list.Count; h++) if (Same(list[h], o)) return h; return GridControl.InvalidRowHandle; }
            foreach (DataGridViewRow r in Dgv.Rows) if (Same(r.DataBoundItem, o)) return r.Index;
            return GridControl.InvalidRowHandle;
        }
        public int GetDataSourceRowIndex(int h) { var o = GetRow(h); return o == null || list == null ? -1 : o is DataRowView v ? v.Row.Table.Rows.IndexOf(v.Row) : list.IndexOf(o); }
        public int ViewRowHandleToDataSourceIndex(int h) => GetDataSourceRowIndex(h);
        public object GetRow(int h)
        {
            if (h < 0) return null;
            if (IsMain) return h < Dgv.Rows.Count ? Dgv.Rows[h].DataBoundItem : null;
            return list != null && h < list.Count ? list[h] : null;
        }
        public DataRow GetDataRow(int h) => (GetRow(h) as DataRowView)?.Row;
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public object GetRowCellValue(int h, string fieldName) => GetRowCellValue(h, Columns[fieldName] ?? new GridColumn { FieldName = fieldName });
        public object GetRowCellValue(int h, GridColumn column) => ValueOf(GetRow(h), column);
        public string GetRowCellDisplayText(int h, string fieldName) => GetRowCellDisplayText(h, Columns[fieldName]);
        public string GetRowCellDisplayText(int h, GridColumn column) => DisplayText(GetDataSourceRowIndex(h), column, GetRowCellValue(h, column));
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(FocusedRowHandle, fieldName);
        public object GetFocusedRowCellValue(GridColumn column) => GetRowCellValue(FocusedRowHandle, column);
        public object GetListSourceRowCellValue(int listSourceRowIndex, string fieldName) => ValueOf(SourceItem(listSourceRowIndex), Columns[fieldName] ?? new GridColumn { FieldName = fieldName });
        public object GetListSourceRowCellValue(int listSourceRowIndex, GridColumn column) => GetListSourceRowCellValue(listSourceRowIndex, column.FieldName);
        public void SetRowCellValue(int h, string fieldName, object value) => SetRowCellValue(h, Columns[fieldName] ?? new GridColumn { FieldName = fieldName }, value);
        public void SetRowCellValue(int h, GridColumn column, object value)
        {
            var row = GetRow(h); if (row == null || column == null) return;
            if (row is DataRowView drv) { if (drv.Row.Table.Columns.Contains(column.FieldName)) drv.Row[column.FieldName] = value ?? DBNull.Value; else return; }
            else { var p = TypeDescriptor.GetProperties(row)[column.FieldName]; if (p == null || p.IsReadOnly) return; p.SetValue(row, value is DBNull ? null : value); }
            if (IsMain && h < Dgv.Rows.Count) Dgv.InvalidateRow(h);
            // the open editor of that cell shows the value set into it (and so posts it, not its old text, when it closes)
            if (editor != null && h == editRow && column.FieldName == editCol?.FieldName) editor.EditValue = value;
            // the event carries the value as the row holds it (an emptied cell of a table: DBNull)
            RaiseCellValueChanged(new CellValueChangedEventArgs(h, column, row is DataRowView ? value ?? DBNull.Value : value));
        }
        public void SetFocusedRowCellValue(string fieldName, object value) => SetRowCellValue(FocusedRowHandle, fieldName, value);
        public void SetFocusedRowCellValue(GridColumn column, object value) => SetRowCellValue(FocusedRowHandle, column, value);
        internal object ValueOf(object row, GridColumn column)
        {
            if (row == null || column == null) return null;
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(column.FieldName) && drv.Row.RowState != DataRowState.Deleted ? drv[column.FieldName] : null;
            if (row is DataRow dr) return dr.Table.Columns.Contains(column.FieldName) && dr.RowState != DataRowState.Deleted ? dr[column.FieldName] : null;
            return TypeDescriptor.GetProperties(row)[column.FieldName]?.GetValue(row);
        }
        internal string DisplayText(int listIndex, GridColumn column, object value, RepositoryItem item = null)
        {
            if (column == null) return value?.ToString() ?? "";
            item = item ?? column.ColumnEdit;
            string t = column.DisplayFormat.FormatString.Length > 0 ? column.DisplayFormat.GetDisplayText(value) : item != null ? item.GetDisplayText(value) : value == null || value is DBNull ? "" : Convert.ToString(value);
            var e = new CustomColumnDisplayTextEventArgs(listIndex, column, value, t);
            CustomColumnDisplayText?.Invoke(this, e);
            return e.DisplayText;
        }
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event FocusedColumnChangedEventHandler FocusedColumnChanged;
        public event CellValueChangedEventHandler CellValueChanged, CellValueChanging;
        public event ColumnEventHandler ColumnWidthChanged;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor;
        public event ValidateRowEventHandler ValidateRow;
        public event InvalidRowExceptionEventHandler InvalidRowException;
        public event RowFilterEventHandler CustomRowFilter;
        internal void RaiseCellValueChanged(CellValueChangedEventArgs e) => CellValueChanged?.Invoke(this, e);
        internal void CheckFocus()
        {
            int h = FocusedRowHandle;
            if (h != lastFocused) { int p = lastFocused; lastFocused = h; FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(p, h)); }
            var c = FocusedColumn;
            if (IsMain && c != lastFocusedColumn) { var p = lastFocusedColumn; lastFocusedColumn = c; FocusedColumnChanged?.Invoke(this, new FocusedColumnChangedEventArgs(p, c)); }
        }

        internal virtual GridColumn CreateColumn() => new GridColumn();
        public void PopulateColumns() => PopulateColumns(list);
        public void PopulateColumns(object dataSource) { PopulateCore(dataSource); ColumnsChanged(); }
        void PopulateCore(object dataSource)
        {
            var l = dataSource as IList ?? ListBindingHelper.GetList(dataSource) as IList;
            populating = true;
            try
            {
                Columns.Clear();
                int i = 0;
                foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(l ?? dataSource))
                { var c = CreateColumn(); c.FieldName = p.Name; c.Caption = p.DisplayName; c.Name = "col" + p.Name; c.ValueType = p.PropertyType; Columns.Add(c); c.VisibleIndex = i++; }
            }
            finally { populating = false; }
        }
        bool populating;
        internal override void Bind(IList l, bool populate = true)
        {
            list = l;
            if (populate && Columns.Count == 0 && l != null) PopulateCore(l);
            if (GridControl?.MainViewCore != this) return;
            var d = Dgv; Hook(d);
            GridControl.Binding = true;
            try
            {
                d.DataSource = null; d.Columns.Clear();
                // the table's columns go in the order shown, the hidden ones after them: Mono's table scrolls a clicked cell into
                // view by the widths of the columns before it, and moving a column's display index puts hidden ones among them
                foreach (GridColumn c in Columns.Cast<GridColumn>().OrderBy(c => c.Visible ? c.VisibleIndex : int.MaxValue)) d.Columns.Add(c.MakeDgvColumn(l));
                ApplyOptions(d);
                // a list that lost rows without telling (a List(Of T)) keeps its binding manager, whose position may lie past its end
                if (l != null && d.BindingContext?[l] is CurrencyManager cm && cm.Position >= l.Count) cm.Refresh();
                d.DataSource = l;
                Columns.Cast<GridColumn>().LastOrDefault(c => c.SortOrder != DevExpress.Data.ColumnSortOrder.None)?.ApplySort();
            }
            finally { GridControl.Binding = false; }
            lastFocused = GridControl.InvalidRowHandle; CheckFocus();
            RaiseDataSourceChanged();
            // the view info of the rows on screen is worked out now, which asks for each cell's editor
            if (l != null) for (int h = 0; h < Math.Min(l.Count, 50); h++) foreach (GridColumn c in Columns) if (c.Visible) EditorFor(h, c, false);
        }
        internal virtual void ApplyOptions(DataGridView d) { }
        internal void ColumnsChanged() { if (!populating && GridControl != null && GridControl.MainViewCore == this && list != null && !GridControl.Binding) Bind(list, false); }
        public void RefreshData() { if (GridControl == null) return; int h = FocusedRowHandle; GridControl.Rebind(); if (h > 0 && h < RowCount) FocusedRowHandle = h; }
        internal void RefreshRow(int h) { if (IsMain && h >= 0 && h < Dgv.Rows.Count) Dgv.InvalidateRow(h); }
        public void RefreshRowCell(int h, GridColumn c) => RefreshRow(h);
        public bool PostEditor() { if (editor != null) { var ed = editor; if (!Equals(ed.EditValue, GetRowCellValue(editRow, editCol))) SetRowCellValue(editRow, editCol, ed.EditValue); } if (IsMain) return Dgv.EndEdit(); return true; }
        public void CloseEditor() { CloseInplace(true); if (IsMain) Dgv.EndEdit(); }
        public void HideEditor() { CloseInplace(false); if (IsMain) Dgv.CancelEdit(); }
        public void ShowEditor() { if (IsMain && !EditorOpenAt(FocusedRowHandle, FocusedColumn)) Dgv.BeginEdit(true); }
        public bool UpdateCurrentRow() { PostEditor(); var o = GetRow(FocusedRowHandle) as IEditableObject; o?.EndEdit(); return true; }
        public void DeleteRow(int h) { var o = GetRow(h); if (o == null) return; if (o is DataRowView drv) drv.Delete(); else { list?.Remove(o); if (!(list is IBindingList)) RefreshData(); } }
        public void DeleteSelectedRows() { foreach (var o in GetSelectedRows().Select(GetRow).ToList()) { if (o is DataRowView drv) drv.Delete(); else list?.Remove(o); } }
        // The row AddNewRow adds is focused; it goes into the list when another row is focused or added, as on the real grid.
        // The table then shows the list again: Mono's table keeps a blank row for it, and moving its current cell as the row
        // goes in fails.
        object newRow;
        public void AddNewRow() { if (list is IBindingList bl && bl.AllowNew) { EndNewRow(); var o = bl.AddNew(); MoveLast(); newRow = o; } }
        void EndNewRow() { var o = newRow as IEditableObject; newRow = null; if (o == null) return; o.EndEdit(); if (IsMain) GridControl.Rebind(); }
        public int LocateByValue(string fieldName, object value) => LocateByValue(0, Columns[fieldName] ?? new GridColumn { FieldName = fieldName }, value);
        public int LocateByValue(int startRowHandle, GridColumn column, object value)
        {
            for (int h = Math.Max(0, startRowHandle); h < RowCount; h++) { var v = GetRowCellValue(h, column); if (Equals(v, value) || v != null && value != null && v.ToString() == value.ToString()) return h; }
            return GridControl.InvalidRowHandle;
        }
        public int LocateByDisplayText(int startRowHandle, GridColumn column, string text)
        {
            for (int h = Math.Max(0, startRowHandle); h < RowCount; h++) if (GetRowCellDisplayText(h, column) == text) return h;
            return GridControl.InvalidRowHandle;
        }
        public int SelectedRowsCount => GetSelectedRows().Length;
        public int[] GetSelectedRows()
        {
            if (!IsMain) { int f = FocusedRowHandle; return f >= 0 ? new[] { f } : new int[0]; }
            var s = Dgv.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).Concat(Dgv.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex)).Distinct().OrderBy(i => i).ToArray();
            if (s.Length == 0 && FocusedRowHandle >= 0 && !Dgv.MultiSelect) return new[] { FocusedRowHandle };
            return s;
        }
        public bool IsRowSelected(int h) => GetSelectedRows().Contains(h);
        public void SelectRow(int h) { if (IsMain && h >= 0 && h < Dgv.Rows.Count) { Dgv.Rows[h].Selected = true; } }
        public void UnselectRow(int h) { if (IsMain && h >= 0 && h < Dgv.Rows.Count) { Dgv.Rows[h].Selected = false; } }
        public void ClearSelection() { if (IsMain) { Dgv.ClearSelection(); } }
        public void SelectAll() { if (IsMain) { Dgv.SelectAll(); } }
        public void ClearColumnsFilter() { ActiveFilterString = ""; }
        public void ClearColumnErrors() { if (IsMain) foreach (DataGridViewRow r in Dgv.Rows) { r.ErrorText = ""; foreach (DataGridViewCell c in r.Cells) c.ErrorText = ""; } }
        public void SetColumnError(GridColumn column, string errorText)
        {
            int h = FocusedRowHandle; if (!IsMain || h < 0) return;
            if (column?.DgvColumn != null) Dgv.Rows[h].Cells[column.DgvColumn.Index].ErrorText = errorText ?? ""; else Dgv.Rows[h].ErrorText = errorText ?? "";
        }
        public bool HasColumnErrors => IsMain && Dgv.Rows.Cast<DataGridViewRow>().Any(r => r.ErrorText.Length > 0 || r.Cells.Cast<DataGridViewCell>().Any(c => c.ErrorText.Length > 0));
        public int TopRowIndex { get => IsMain ? Math.Max(0, Dgv.FirstDisplayedScrollingRowIndex) : 0; set { if (IsMain && value >= 0 && value < Dgv.Rows.Count) Dgv.FirstDisplayedScrollingRowIndex = value; } }

        internal override void HookMore(DataGridView d)
        {
            d.CurrentCellChanged += (s, e) => { if (GridControl?.MainViewCore == this && !GridControl.Binding && d.CurrentCell != null) CheckFocus(); };
            d.CellBeginEdit += (s, e) =>
            {
                if (GridControl?.MainViewCore != this) return; var c = new CancelEventArgs(); ShowingEditor?.Invoke(this, c); e.Cancel = c.Cancel;
                var col = Columns.ForDgv(d.Columns[e.ColumnIndex]);
                // a column the code made uneditable after it was bound (OptionsColumn.AllowEdit) opens no editor
                if (col != null && !col.OptionsColumn.AllowEdit) { e.Cancel = true; return; }
                var item = c.Cancel ? null : EditorFor(e.RowIndex, col, true);
                if (item == null || item is RepositoryItemCheckEdit && d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) return;
                // a check editor given to one cell of a text column is ticked by a click (ClickCheck), not edited as text
                // the editor shows once the table's edit has begun; a control outside the grid that took the focus meanwhile (the click
                // that closed a cell's open list, whose Closed went on to the next row) keeps it, as the real grid's editor, shown at
                // once, closes when the focus leaves the grid
                e.Cancel = true; if (item is RepositoryItemCheckEdit) return; int r = e.RowIndex; var at = click; var was = FocusOutside();
                d.BeginInvoke(new Action(() => { var now = FocusOutside(); if (now == null || now == was) ShowInplace(r, col, item, at); }));
            };
            d.CellClick += (s, e) => { if (GridControl?.MainViewCore == this && e.RowIndex >= 0 && e.ColumnIndex >= 0 && !d.ReadOnly && !d.Columns[e.ColumnIndex].ReadOnly && !(d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn)) { var col = Columns.ForDgv(d.Columns[e.ColumnIndex]); if (d.Columns[e.ColumnIndex] is DataGridViewImageColumn) ClickPicture(e.RowIndex, col); else if (EditorFor(e.RowIndex, col, true) is RepositoryItemCheckEdit ce) ClickCheck(e.RowIndex, col, ce); else { click = d.PointToClient(Control.MousePosition); d.BeginEdit(true); click = null; } } };
            d.CurrentCellChanged += (s, e) => { if (editor != null) CloseInplace(true); };
            d.EditingControlShowing += (s, e) => { if (GridControl?.MainViewCore == this) ShownEditor?.Invoke(this, EventArgs.Empty); };
            d.Scroll += (s, e) => { if (editor != null) CloseInplace(true); };
            d.MouseDown += (s, e) => { if (editor != null) CloseInplace(true); };
            // the editor closes and posts its value when the focus leaves the grid (another control, a button clicked)
            GridControl.Leave += (s, e) => { if (GridControl?.MainViewCore == this && editor != null) CloseInplace(true, true); };
            d.CellValueChanged += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || GridControl.Binding || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var col = Columns.ForDgv(d.Columns[e.ColumnIndex]);
                if (col == null) return;
                CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex, col, GetRowCellValue(e.RowIndex, col)));
            };
            d.CurrentCellDirtyStateChanged += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || d.CurrentCell == null) return;
                var col = Columns.ForDgv(d.Columns[d.CurrentCell.ColumnIndex]);
                CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(d.CurrentCell.RowIndex, col, d.CurrentCell.EditedFormattedValue));
                if (d.CurrentCell is DataGridViewCheckBoxCell && d.IsCurrentCellDirty && CheckChangeAllowed(d, col)) d.CommitEdit(DataGridViewDataErrorContexts.Commit);
            };
            d.CellContentClick += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || e.RowIndex < 0 || e.ColumnIndex < 0 || !(d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) || d.Columns[e.ColumnIndex].ReadOnly) return;
                var col = Columns.ForDgv(d.Columns[e.ColumnIndex]);
                if (d.CurrentCell != null && !Equals(d.CurrentCell.FormattedValue, d.CurrentCell.EditedFormattedValue) && !CheckChangeAllowed(d, col)) return;
                if (d.IsCurrentCellDirty) d.CommitEdit(DataGridViewDataErrorContexts.Commit);
                if (EditorFor(e.RowIndex, col, true) is RepositoryItemCheckEdit ce)
                {
                    // the editor holds the clicked state (the cell's edited value) when CheckedChanged fires, as on the real control
                    var v = d.Rows[e.RowIndex].Cells[e.ColumnIndex].EditedFormattedValue;
                    var ed = ce.CreateEditor(); ed.EditValue = Equals(v, true) || Equals(v, CheckState.Checked) ? ce.ValueChecked : Equals(v, CheckState.Indeterminate) ? ce.ValueGrayed : ce.ValueUnchecked; editor = ed; editRow = e.RowIndex; editCol = col;
                    try { ce.RaiseCheckedChanged(ed); } finally { editor = null; }
                }
            };
            // Mono toggles a check box cell in edit mode without marking it dirty: the tick (mouse or space) goes to the row as DevExpress posts it
            d.MouseUp += (s, e) => { if (GridControl?.MainViewCore == this) d.BeginInvoke(new Action(() => CommitCheck(d))); };
            d.KeyUp += (s, e) => { if (GridControl?.MainViewCore == this && e.KeyCode == Keys.Space) d.BeginInvoke(new Action(() => CommitCheck(d))); };
            d.RowValidating += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || ValidateRow == null || e.RowIndex >= d.Rows.Count || !d.IsCurrentRowDirty) return;
                var v = new ValidateRowEventArgs(e.RowIndex, GetRow(e.RowIndex)); ValidateRow(this, v);
                if (v.Valid) return;
                var x = new InvalidRowExceptionEventArgs(e.RowIndex, v.Row, v.ErrorText); InvalidRowException?.Invoke(this, x);
                if (x.ExceptionMode == DevExpress.XtraEditors.Controls.ExceptionMode.ThrowException) throw new InvalidOperationException(x.ErrorText);
                if (x.ExceptionMode == DevExpress.XtraEditors.Controls.ExceptionMode.DisplayError) MessageBox.Show(d, x.ErrorText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                if (x.ExceptionMode == DevExpress.XtraEditors.Controls.ExceptionMode.Ignore) d.CancelEdit(); else e.Cancel = true;
            };
            d.DataBindingComplete += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || CustomRowFilter == null) return;
                var hide = d.Rows.Cast<DataGridViewRow>().Where(r => { var f = new RowFilterEventArgs(GetDataSourceRowIndex(r.Index), true); CustomRowFilter(this, f); return f.Handled && !f.Visible; }).ToList();
                if (hide.Count == 0) return;
                try { d.CurrentCell = null; foreach (var r in hide) r.Visible = false; } catch (InvalidOperationException) { }
                var first = d.Rows.Cast<DataGridViewRow>().FirstOrDefault(r => r.Visible); if (first != null) FocusedRowHandle = first.Index;
            };
            d.ColumnWidthChanged += (s, e) => { if (GridControl?.MainViewCore == this && !GridControl.Binding) { var c = Columns.ForDgv(e.Column); if (c != null) { c.width = e.Column.Width; ColumnWidthChanged?.Invoke(this, new ColumnEventArgs(c)); } } };
            d.CellFormatting += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var col = Columns.ForDgv(d.Columns[e.ColumnIndex]); if (col == null) return;
                object v = e.Value;
                if (!(d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && !(d.Columns[e.ColumnIndex] is DataGridViewImageColumn))
                { e.Value = DisplayText(GetDataSourceRowIndex(e.RowIndex), col, v, EditorFor(e.RowIndex, col, false)); e.FormattingApplied = true; }   // the cell's own editor (a user lookup) gives its text
                // a picture column's bytes (an image file in a varbinary column) are shown as the picture
                else if (v is byte[] b && d.Columns[e.ColumnIndex] is DataGridViewImageColumn)
                { try { e.Value = Image.FromStream(new System.IO.MemoryStream(b)); } catch (ArgumentException) { e.Value = null; } e.FormattingApplied = true; }
                // an empty picture cell shows nothing (Mono draws a null picture as its missing-image sign)
                else if ((v == null || v is DBNull) && d.Columns[e.ColumnIndex] is DataGridViewImageColumn) { e.Value = NoPicture; e.FormattingApplied = true; }
                FormatCell(e.RowIndex, col, e.CellStyle, v);
            };
        }
        // the focused control of the grid's window when it is not in the grid
        Control FocusOutside()
        {
            Control f = GridControl?.FindForm(), c = f;
            while (c != null && !c.Focused) c = c.Controls.Cast<Control>().FirstOrDefault(k => k.ContainsFocus);
            return c == null || GridControl.Contains(c) ? null : c;
        }
        static readonly Image NoPicture = new Bitmap(1, 1);
        void CommitCheck(DataGridView d)
        {
            var c = d.CurrentCell;
            if (!(c is DataGridViewCheckBoxCell) || !d.IsCurrentCellInEditMode || Equals(c.FormattedValue, c.EditedFormattedValue) || !CheckChangeAllowed(d, Columns.ForDgv(d.Columns[c.ColumnIndex]))) return;
            d.CommitEdit(DataGridViewDataErrorContexts.Commit); d.EndEdit();
            (d.Rows[c.RowIndex].DataBoundItem as IEditableObject)?.EndEdit();
        }
        internal virtual void FormatCell(int h, GridColumn col, DataGridViewCellStyle style, object value) { }
        // A tick of a check box column goes first to its editor's EditValueChanging; a cancelled change leaves the cell as it was.
        bool CheckChangeAllowed(DataGridView d, GridColumn col)
        {
            if (!(EditorFor(d.CurrentCell.RowIndex, col, true) is RepositoryItemCheckEdit ce)) return true;
            var ch = new DevExpress.XtraEditors.Controls.ChangingEventArgs(d.CurrentCell.Value, d.CurrentCell.EditedFormattedValue);
            ce.RaiseEditValueChanging(ce.CreateEditor(), ch);
            if (!ch.Cancel) return true;
            d.CancelEdit(); d.RefreshEdit();
            return false;
        }
        internal override void Detach() { }
    }

}
