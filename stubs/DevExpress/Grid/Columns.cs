// Stand-in for DevExpress's WinForms library: grid columns (each backed by a DataGridView column), their options and sorting.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : System.ComponentModel.Component
    {
        internal ColumnView View; internal DataGridViewColumn DgvColumn; internal int width = 75;
        bool visible; int visibleIndex = -1; string caption, fieldName = "";
        public GridColumn() { }
        public string Name { get; set; } = "";
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Changed(); } }
        public string Caption { get => caption ?? fieldName; set { caption = value; if (DgvColumn != null) DgvColumn.HeaderText = Caption; } }
        public string ToolTip { get; set; }
        public bool Visible { get => visible; set { visible = value; if (value && visibleIndex < 0) visibleIndex = View?.Columns.Cast<GridColumn>().Count(c => c.visible && c != this) ?? 0; if (!value) visibleIndex = -1; Changed(); } }
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; visible = value >= 0; Changed(); } }
        public int Width { get => DgvColumn?.Width ?? width; set { width = value; if (DgvColumn == null) return; if (View is Views.Grid.GridView g && g.OptionsView.ColumnAutoWidth) g.FitColumns(); else DgvColumn.Width = Math.Max(value, 2); } }
        public object Tag { get; set; }
        /// <summary>
        /// Fixed is a plain bool in this stub and nothing reads it, so no column is pinned; in
        /// DevExpress, Fixed takes a FixedStyle value (none, left or right) and keeps the column in
        /// place while the grid scrolls sideways.
        /// </summary>
        public bool Fixed { get; set; }
        RepositoryItem edit;
        public RepositoryItem ColumnEdit
        {
            get => edit;
            set
            {
                bool kind(RepositoryItem r) => r is RepositoryItemCheckEdit || r is RepositoryItemPictureEdit;
                bool rebuild = DgvColumn != null && (kind(edit) || kind(value)); edit = value;
                if (rebuild) { DgvColumn = null; View?.ColumnsChanged(); }
            }
        }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo GroupFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        internal Type ValueType;
        DevExpress.Data.ColumnSortOrder sort;
        public DevExpress.Data.ColumnSortOrder SortOrder { get => sort; set { sort = value; ApplySort(); } }
        /// <summary>
        /// This stub sorts only when the bound list is an IBindingList that supports sorting, and
        /// it drops InvalidOperationException and ArgumentException without a trace. DevExpress
        /// instead sorts the rows in its own data layer for any list source.
        /// </summary>
        internal void ApplySort()
        {
            var d = DgvColumn?.DataGridView; if (d == null || sort == DevExpress.Data.ColumnSortOrder.None || !(d.DataSource is System.ComponentModel.IBindingList b) || !b.SupportsSorting) return;
            try { d.Sort(DgvColumn, sort == DevExpress.Data.ColumnSortOrder.Descending ? System.ComponentModel.ListSortDirection.Descending : System.ComponentModel.ListSortDirection.Ascending); } catch (InvalidOperationException) { } catch (ArgumentException) { }
        }
        public ColumnSortMode SortMode { get; set; }
        public int ImageIndex { get; set; } = -1;
        public Image Image { get; set; }
        public StringAlignment ImageAlignment { get; set; }
        public bool ReadOnly => OptionsColumn.ReadOnly || !OptionsColumn.AllowEdit;
        public void BestFit() { DgvColumn?.DataGridView?.AutoResizeColumn(DgvColumn.Index); }
        /// <summary>
        /// In this stub the summary item only holds its type, format and field name, and nothing
        /// computes it or shows it. In DevExpress, a column's summary item is calculated and drawn
        /// in the view's footer.
        /// </summary>
        public GridColumnSummaryItem SummaryItem { get; } = new GridColumnSummaryItem();
        void Changed()
        {
            if (DgvColumn == null || DgvColumn.DataGridView == null) { View?.ColumnsChanged(); return; }
            DgvColumn.Visible = visible && visibleIndex >= 0;
            // a hidden column goes after the shown ones: it takes no place before them (the grid scrolling a clicked cell into view counts the columns before it)
            DgvColumn.DisplayIndex = DgvColumn.Visible ? Math.Min(visibleIndex, DgvColumn.DataGridView.Columns.Count - 1) : DgvColumn.DataGridView.Columns.Count - 1;
            DgvColumn.DataPropertyName = FieldName;
            // the columns shown share the grid's width again
            (View as Views.Grid.GridView)?.FitColumns();
        }

        internal DataGridViewColumn MakeDgvColumn(IList list)
        {
            Type t = ValueType;
            if (t == null && list != null) t = ListBindingHelper.GetListItemProperties(list).Find(FieldName, true)?.PropertyType;
            // an Object column shows what its first row holds (pictures in a picture column)
            if (t == typeof(object) && list != null && list.Count > 0) t = ListBindingHelper.GetListItemProperties(list).Find(FieldName, true)?.GetValue(list[0])?.GetType() ?? t;
            DataGridViewColumn c;
            if (ColumnEdit is RepositoryItemCheckEdit ce) c = new DataGridViewCheckBoxColumn { TrueValue = ce.ValueChecked, FalseValue = ce.ValueUnchecked, IndeterminateValue = ce.ValueGrayed };
            else if (t == typeof(bool) || t == typeof(bool?)) c = new DataGridViewCheckBoxColumn();
            else if (ColumnEdit is RepositoryItemPictureEdit || t == typeof(byte[]) || t == typeof(Image) || t == typeof(Bitmap)) c = new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom };
            else c = new DataGridViewTextBoxColumn();
            c.Name = Name.Length > 0 ? Name : FieldName; c.HeaderText = OptionsColumn.ShowCaption ? Caption : ""; c.ToolTipText = ToolTip ?? ""; c.Width = Math.Max(width, 2);
            if (OptionsColumn.FixedWidth) c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            c.DataPropertyName = FieldName; c.Visible = visible && visibleIndex >= 0; c.Tag = this;
            c.ReadOnly = ReadOnly || (View as Views.Grid.GridView)?.OptionsBehavior.Editable == false || (View as Views.Grid.GridView)?.OptionsBehavior.ReadOnly == true;
            c.SortMode = OptionsColumn.AllowSort == DefaultBoolean.False ? DataGridViewColumnSortMode.NotSortable : DataGridViewColumnSortMode.Automatic;
            c.Resizable = OptionsColumn.AllowSize ? DataGridViewTriState.True : DataGridViewTriState.False;
            if (AppearanceCell.Options.UseBackColor) c.DefaultCellStyle.BackColor = AppearanceCell.BackColor;
            if (AppearanceCell.Options.UseForeColor) c.DefaultCellStyle.ForeColor = AppearanceCell.ForeColor;
            if (AppearanceCell.Options.UseFont) c.DefaultCellStyle.Font = AppearanceCell.Font;
            if (AppearanceHeader.Options.UseFont) c.HeaderCell.Style.Font = AppearanceHeader.Font;
            DgvColumn = c; return c;
        }
    }

    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool ReadOnly { get; set; }
        public DefaultBoolean AllowSort { get; set; }
        public bool AllowSize { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool TabStop { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
    }
    public class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
    }

    public class GridColumnSummaryItem
    {
        public DevExpress.Data.SummaryItemType SummaryType { get; set; }
        public string DisplayFormat { get; set; }
        public string FieldName { get; set; }
    }
    public class GridColumnCollection : CollectionBase, IEnumerable<GridColumn>
    {
        readonly ColumnView view;
        internal GridColumnCollection(ColumnView v) { view = v; }
        public GridColumn this[int i] => i >= 0 && i < Count ? (GridColumn)List[i] : null;
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
        internal GridColumn ColumnByFieldName(string fieldName) { foreach (GridColumn c in List) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c; return null; }
        internal GridColumn ColumnByName(string name) { foreach (GridColumn c in List) if (c.Name == name) return c; return null; }
        public int Add(GridColumn c) { c.View = view; int i = List.Add(c); view.ColumnsChanged(); return i; }
        public GridColumn Add() { var c = new GridColumn(); Add(c); return c; }
        public GridColumn AddField(string fieldName) { var c = new GridColumn { FieldName = fieldName, Name = "col" + fieldName }; Add(c); return c; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) { c.View = view; List.Add(c); } view.ColumnsChanged(); }
        public bool Contains(GridColumn c) => List.Contains(c);
        public int IndexOf(GridColumn c) => List.IndexOf(c);
        public void Remove(GridColumn c) { List.Remove(c); view.ColumnsChanged(); }
        internal GridColumn ForDgv(DataGridViewColumn c) => c?.Tag as GridColumn;
        IEnumerator<GridColumn> IEnumerable<GridColumn>.GetEnumerator() => InnerList.Cast<GridColumn>().GetEnumerator();
        protected override void OnClearComplete() => view.ColumnsChanged();
    }

}
