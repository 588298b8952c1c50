// Stand-in for DevExpress's WinForms library: GridView, its options, appearances, hit info and painter.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum DrawFocusRectStyle { Default, None, CellFocus, RowFocus, RowFullFocus }
    public enum GridEditingMode { Default, Inplace, EditForm, EditFormInplace, EditFormInplaceHideCurrentRow }
    public class CustomFilterDialogEventArgs : HandledEventArgs { }

    public class GridOptionsView
    {
        internal Action Changed;
        bool showIndicator = true, showColumnHeaders = true, showHLines = true, showVLines = true;
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get => showIndicator; set { showIndicator = value; Changed?.Invoke(); } }
        public bool ShowColumnHeaders { get => showColumnHeaders; set { showColumnHeaders = value; Changed?.Invoke(); } }
        /// <summary>
        /// Setting DefaultBoolean.True reads back as Default in this stub, since only whether the
        /// lines are hidden is kept; DevExpress returns the value that was set.
        /// </summary>
        public DefaultBoolean ShowHorizontalLines { get => showHLines ? DefaultBoolean.Default : DefaultBoolean.False; set { showHLines = value != DefaultBoolean.False; Changed?.Invoke(); } }
        /// <summary>
        /// As with the horizontal lines, True reads back as Default here, while DevExpress keeps
        /// the value that was set.
        /// </summary>
        public DefaultBoolean ShowVerticalLines { get => showVLines ? DefaultBoolean.Default : DefaultBoolean.False; set { showVLines = value != DefaultBoolean.False; Changed?.Invoke(); } }
        internal bool HLines => showHLines; internal bool VLines => showVLines;
        public bool ShowHorzLines { get => showHLines; set { showHLines = value; Changed?.Invoke(); } }
        public bool ShowVertLines { get => showVLines; set { showVLines = value; Changed?.Invoke(); } }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool ColumnAutoWidth { get; set; } = true;
        public bool RowAutoHeight { get; set; }
        public bool ShowFooter { get; set; }
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowPreview { get; set; }
        public DefaultBoolean ShowPreviewRowLines { get; set; }
        public bool AutoCalcPreviewLineCount { get; set; }
        public bool ShowGroupExpandCollapseButtons { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public bool AllowCellMerge { get; set; }
        public GridAnimationType AnimationType { get; set; }
        public int BestFitMaxRowCount { get; set; } = -1;
    }
    public class GridOptionsBehavior
    {
        internal Action Changed; bool editable = true, readOnly;
        public bool Editable { get => editable; set { editable = value; Changed?.Invoke(); } }
        public bool ReadOnly { get => readOnly; set { readOnly = value; Changed?.Invoke(); } }
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoSelectAllInEditor { get; set; } = true;
        public bool KeepFocusedRowOnUpdate { get; set; } = true;
        public bool FocusLeaveOnTab { get; set; }
        public DefaultBoolean AllowAddRows { get; set; }
        public GridEditingMode EditingMode { get; set; }
    }
    public class GridOptionsSelection
    {
        internal Action Changed; bool multi;
        public bool MultiSelect { get => multi; set { multi = value; Changed?.Invoke(); } }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool EnableAppearanceHideSelection { get; set; } = true;
        public bool InvertSelection { get; set; }
        public bool UseIndicatorForSelection { get; set; } = true;
        public DefaultBoolean ShowCheckBoxSelectorInColumnHeader { get; set; }
        public int CheckBoxSelectorColumnWidth { get; set; }
    }
    public class GridOptionsCustomization
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowColumnResizing { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowQuickHideColumns { get; set; } = true;
    }
    public class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
        public bool ShowGroupSortSummaryItems { get; set; } = true;
        public DefaultBoolean ShowAddNewSummaryItem { get; set; }
        public bool ShowSplitItem { get; set; } = true;
    }
    public class ColumnViewOptionsFind
    {
        public bool AlwaysVisible { get; set; }
        public bool ShowCloseButton { get; set; } = true;
        public bool AllowFindPanel { get; set; } = true;
    }
    public class GridOptionsDetail
    {
        public bool ShowDetailTabs { get; set; } = true;
        public bool AllowExpandEmptyDetails { get; set; }
        public bool SmartDetailHeight { get; set; }
        public bool AutoZoomDetail { get; set; }
        public bool AllowZoomDetail { get; set; } = true;
    }
    public class GridOptionsPrint
    {
        public bool PrintDetails { get; set; }
        public bool AutoWidth { get; set; } = true;
    }
    public class GridOptionsNavigation
    {
        public bool UseTabKey { get; set; } = true;
        public bool EnterMoveNextColumn { get; set; }
        public bool AutoFocusNewRow { get; set; }
    }
    public class ColumnViewOptionsFilter
    {
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowColumnMRUFilterList { get; set; } = true;
        public bool AllowMRUFilterList { get; set; } = true;
    }
    public class GridOptionsEditForm
    {
        public int PopupEditFormWidth { get; set; } = 600;
    }

    public class GridViewAppearances
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject RowSeparator { get; } = new AppearanceObject();
    }
    public class GridViewPrintAppearances
    {
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
    }

    public class GridView : ColumnView
    {
        public GridView()
        {
            OptionsView.Changed = OptionsBehavior.Changed = OptionsSelection.Changed = Reapply;
            foreach (var a in new[] { Appearance.Row, Appearance.FocusedRow, Appearance.SelectedRow, Appearance.HeaderPanel, Appearance.Empty }) a.Changed += (s, e) => Reapply();
        }
        public GridView(GridControl grid) : this() { GridControl = grid; }
        void Reapply() { if (GridControl?.MainViewCore == this && Dgv != null) ApplyOptions(Dgv); }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public GridOptionsEditForm OptionsEditForm { get; } = new GridOptionsEditForm();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public GridViewPrintAppearances AppearancePrint { get; } = new GridViewPrintAppearances();
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public ScrollVisibility VertScrollVisibility { get; set; } = ScrollVisibility.Auto;
        public int RowHeight { get; set; } = -1;
        public int RowSeparatorHeight { get; set; }
        public int GroupRowHeight { get; set; } = -1;
        public int DetailHeight { get; set; } = 350;
        public int LevelIndent { get; set; } = -1;
        public int DetailVerticalIndent { get; set; }
        public bool SynchronizeClones { get; set; } = true;
        public string PreviewFieldName { get; set; } = "";
        public string GroupFormat { get; set; } = "";

        internal override void ApplyOptions(DataGridView d)
        {
            d.RowHeadersVisible = OptionsView.ShowIndicator;
            d.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
            d.CellBorderStyle = OptionsView.HLines && OptionsView.VLines ? DataGridViewCellBorderStyle.Single : OptionsView.HLines ? DataGridViewCellBorderStyle.SingleHorizontal : OptionsView.VLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            d.MultiSelect = OptionsSelection.MultiSelect;
            d.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
            d.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
            FitColumns();
            d.AutoSizeRowsMode = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.AllCells : DataGridViewAutoSizeRowsMode.None;
            if (RowHeight > 0) d.RowTemplate.Height = RowHeight;
            if (Appearance.Row.Options.UseFont) d.DefaultCellStyle.Font = Appearance.Row.Font;
            if (Appearance.Row.Options.UseBackColor) d.DefaultCellStyle.BackColor = Appearance.Row.BackColor;
            if (Appearance.Row.Options.UseForeColor) d.DefaultCellStyle.ForeColor = Appearance.Row.ForeColor;
            if (Appearance.SelectedRow.Options.UseBackColor) d.DefaultCellStyle.SelectionBackColor = Appearance.SelectedRow.BackColor;
            if (Appearance.FocusedRow.Options.UseBackColor) d.DefaultCellStyle.SelectionBackColor = Appearance.FocusedRow.BackColor;
            if (Appearance.FocusedRow.Options.UseForeColor) d.DefaultCellStyle.SelectionForeColor = Appearance.FocusedRow.ForeColor;
            if (Appearance.HeaderPanel.Options.UseFont) d.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font;
            if (Appearance.Empty.Options.UseBackColor) d.BackgroundColor = Appearance.Empty.BackColor;
            d.AllowUserToResizeColumns = OptionsCustomization.AllowColumnResizing;
            d.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving;
            d.StandardTab = !OptionsNavigation.UseTabKey;
            if (!OptionsCustomization.AllowSort) foreach (DataGridViewColumn c in d.Columns) c.SortMode = DataGridViewColumnSortMode.NotSortable;
            if (d.ReadOnly) foreach (DataGridViewColumn c in d.Columns) c.ReadOnly = true;
            // an editable view again: each column as its own options say (a check box column then ticks on click or space)
            else foreach (DataGridViewColumn c in d.Columns) if (c.Tag is GridColumn g) c.ReadOnly = g.ReadOnly;
        }

        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event ColumnHeaderCustomDrawEventHandler CustomDrawColumnHeader;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowStyleEventHandler RowStyle;
        public event CustomRowCellEditEventHandler CustomRowCellEdit, CustomRowCellEditForEditing;
        public event CellMergeEventHandler CellMerge;
        public event RowHeightEventHandler CalcRowHeight;
        public event EventHandler LeftCoordChanged;

        internal override void HookMore(DataGridView d)
        {
            base.HookMore(d);
            d.CellPainting += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || e.ColumnIndex < 0) return;
                var col = Columns.ForDgv(d.Columns[e.ColumnIndex]); if (col == null) return;
                // a column that shows no caption has an empty header; a blank picture (its resource absent) is drawn as the
                // sign its image name says (play, stop, refresh, gear), greyed when the name marks it disabled
                if (e.RowIndex < 0 && !col.OptionsColumn.ShowCaption) { e.Paint(e.CellBounds, e.PaintParts & ~DataGridViewPaintParts.ContentForeground); e.Handled = true; return; }
                if (e.RowIndex >= 0 && CustomDrawCell == null && e.Value is Image im && im.Tag is BlankImage blank && blank.Sign != null)
                {
                    e.Paint(e.CellBounds, e.PaintParts & ~DataGridViewPaintParts.ContentForeground); e.Handled = true;
                    bool sel = (e.State & DataGridViewElementStates.Selected) != 0;
                    TextRenderer.DrawText(e.Graphics, blank.Sign, e.CellStyle.Font, e.CellBounds, blank.Disabled ? SystemColors.GrayText : sel ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
                    return;
                }
                // a cell of a text column whose own editor is a check editor (CustomRowCellEdit) shows a check box, as its editor draws it
                if (e.RowIndex >= 0 && !(d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && EditorFor(e.RowIndex, col, false) is RepositoryItemCheckEdit ce)
                {
                    e.Paint(e.CellBounds, e.PaintParts & ~DataGridViewPaintParts.ContentForeground); e.Handled = true;
                    var st = ce.StateOf(GetRowCellValue(e.RowIndex, col)); int n = 13, y = e.CellBounds.Y + (e.CellBounds.Height - n) / 2;
                    int x = ce.GlyphAlignment == HorzAlignment.Center ? e.CellBounds.X + (e.CellBounds.Width - n) / 2 : ce.GlyphAlignment == HorzAlignment.Far ? e.CellBounds.Right - n - 4 : e.CellBounds.X + 4;
                    ControlPaint.DrawCheckBox(e.Graphics, x, y, n, n, ButtonState.Flat | (st == CheckState.Checked ? ButtonState.Checked : st == CheckState.Indeterminate ? ButtonState.Checked | ButtonState.Inactive : ButtonState.Normal));
                    return;
                }
                if (e.RowIndex < 0)
                {
                    if (CustomDrawColumnHeader == null) return;
                    var h = new ColumnHeaderCustomDrawEventArgs(e.Graphics, e.CellBounds, col, new AppearanceObject());
                    CustomDrawColumnHeader(this, h); e.Handled = h.Handled; return;
                }
                if (CustomDrawCell == null) return;
                var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
                var c = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, a, e.RowIndex, col, GetRowCellValue(e.RowIndex, col), Convert.ToString(e.FormattedValue));
                CustomDrawCell(this, c);
                if (c.Handled) e.Handled = true;
                else if (c.DisplayText != Convert.ToString(e.FormattedValue) || a.BackColor != e.CellStyle.BackColor || a.ForeColor != e.CellStyle.ForeColor || a.Font != e.CellStyle.Font)
                {
                    bool sel = (e.State & DataGridViewElementStates.Selected) != 0;
                    using (var b = new SolidBrush(sel ? e.CellStyle.SelectionBackColor : a.BackColor)) e.Graphics.FillRectangle(b, e.CellBounds);
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border);
                    if (d.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn || d.Columns[e.ColumnIndex] is DataGridViewImageColumn) e.Paint(e.CellBounds, DataGridViewPaintParts.ContentForeground);
                    else TextRenderer.DrawText(e.Graphics, c.DisplayText, a.Font, e.CellBounds, sel ? e.CellStyle.SelectionForeColor : a.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                    e.Handled = true;
                }
            };
            // such a picture's tool tip is its column's caption
            d.CellToolTipTextNeeded += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || e.RowIndex < 0 || e.ColumnIndex < 0 || !(d.Rows[e.RowIndex].Cells[e.ColumnIndex].Value is Image im && im.Tag is BlankImage)) return;
                e.ToolTipText = Columns.ForDgv(d.Columns[e.ColumnIndex])?.Caption ?? "";
            };
            d.ClientSizeChanged += (s, e) => FitColumns();
            // and again as the rows come to need the vertical scroll bar (Mono's table keeps its client size then): the last column
            // ends beside the bar, not under it, so no sideways scrolling hides a cell's right end (its editor's buttons)
            foreach (var v in d.Controls.OfType<VScrollBar>()) v.VisibleChanged += (s, e) => FitColumns();
            d.Scroll += (s, e) => { if (GridControl?.MainViewCore != this) return; if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll) LeftCoordChanged?.Invoke(this, EventArgs.Empty); };
            d.RowPrePaint += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || CalcRowHeight == null || e.RowIndex < 0) return;
                var r = d.Rows[e.RowIndex]; var h = new RowHeightEventArgs(e.RowIndex, r.Height); CalcRowHeight(this, h);
                if (h.RowHeight > 2 && h.RowHeight != r.Height) r.Height = h.RowHeight;
            };
        }
        internal override RepositoryItem EditorFor(int h, GridColumn c, bool forEditing)
        {
            var e = new CustomRowCellEditEventArgs(h, c, c?.ColumnEdit) { CellValue = GetRowCellValue(h, c) };
            CustomRowCellEdit?.Invoke(this, e);
            if (forEditing) CustomRowCellEditForEditing?.Invoke(this, e);
            return e.RepositoryItem;
        }
        bool fitting;
        internal void FitColumns()
        {
            var d = Dgv; if (fitting || d == null || GridControl?.MainViewCore != this || !OptionsView.ColumnAutoWidth) return;
            var cols = Columns.Cast<GridColumn>().Where(c => c.DgvColumn != null && c.DgvColumn.Visible).ToList();
            int sum = cols.Sum(c => Math.Max(1, c.width)), avail = d.ClientSize.Width - (d.RowHeadersVisible ? d.RowHeadersWidth : 0) - 3;
            if (d.Controls.OfType<VScrollBar>().Any(v => v.Visible)) avail -= SystemInformation.VerticalScrollBarWidth;
            if (cols.Count == 0 || avail < cols.Count * 10) return;
            fitting = true; bool was = GridControl.Binding; GridControl.Binding = true;
            try
            {
                // columns narrower than 20 pixels (the grid's least width) keep 20; the others share the rest
                var small = cols.Where(c => avail * Math.Max(1, c.width) / sum < 20).ToList();
                foreach (var c in small) c.DgvColumn.Width = 20;
                var rest = cols.Except(small).ToList(); avail -= small.Count * 20; sum = rest.Sum(c => Math.Max(1, c.width));
                int used = 0; for (int i = 0; i < rest.Count; i++) { int w = i == rest.Count - 1 ? avail - used : avail * Math.Max(1, rest[i].width) / sum; rest[i].DgvColumn.Width = Math.Max(w, 20); used += w; }
            }
            finally { fitting = false; GridControl.Binding = was; }
        }
        internal override void FormatCell(int h, GridColumn col, DataGridViewCellStyle style, object value)
        {
            if (RowStyle != null)
            {
                var a = new AppearanceObject(); RowStyle(this, new RowStyleEventArgs(h, a)); Apply(a, style);
            }
            if (RowCellStyle != null)
            {
                var a = new AppearanceObject(); RowCellStyle(this, new RowCellStyleEventArgs(h, col, a) { CellValue = value }); Apply(a, style);
            }
        }
        static void Apply(AppearanceObject a, DataGridViewCellStyle s)
        {
            if (a.Options.UseBackColor) s.BackColor = a.BackColor;
            if (a.Options.UseForeColor) s.ForeColor = a.ForeColor;
            if (a.Options.UseFont) s.Font = a.Font;
        }

        public GridHitInfo CalcHitInfo(Point pt) => CalcHitInfo(pt.X, pt.Y);
        public GridHitInfo CalcHitInfo(int x, int y)
        {
            var hi = new GridHitInfo { HitPoint = new Point(x, y), View = this };
            if (GridControl?.MainViewCore != this) return hi;
            var t = Dgv.HitTest(x, y);
            hi.Column = t.ColumnIndex >= 0 ? Columns.ForDgv(Dgv.Columns[t.ColumnIndex]) : null;
            switch (t.Type)
            {
                case DataGridViewHitTestType.Cell: hi.RowHandle = t.RowIndex; hi.HitTest = GridHitTest.RowCell; break;
                case DataGridViewHitTestType.RowHeader: hi.RowHandle = t.RowIndex; hi.HitTest = GridHitTest.RowIndicator; break;
                case DataGridViewHitTestType.ColumnHeader: hi.HitTest = GridHitTest.Column; break;
                case DataGridViewHitTestType.TopLeftHeader: hi.HitTest = GridHitTest.ColumnPanel; break;
                case DataGridViewHitTestType.HorizontalScrollBar: hi.HitTest = GridHitTest.HScrollBar; break;
                case DataGridViewHitTestType.VerticalScrollBar: hi.HitTest = GridHitTest.VScrollBar; break;
                default: hi.HitTest = GridHitTest.EmptyRow; break;
            }
            return hi;
        }
        public void BestFitColumns() { if (GridControl?.MainViewCore == this) Dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells); }
        public void BestFitColumns(bool b) => BestFitColumns();
        // a master row's detail: the level whose relation the row's table has; its view shows the rows of every expanded master row
        public void ExpandMasterRow(int h)
        {
            if (!(GetRow(h) is System.Data.DataRowView r) || GridControl == null) return;
            foreach (GridLevelNode n in GridControl.LevelTree.Nodes)
                if (n.LevelTemplate is ColumnView v && n.RelationName != null && r.Row.Table.ChildRelations.Contains(n.RelationName)) { GridControl.ShowDetail(v, r.Row.Table.ChildRelations[n.RelationName], r.Row); return; }
        }
        /// <summary>
        /// Does nothing in this stub; DevExpress collapses the detail of every expanded master row.
        /// </summary>
        public void CollapseAllDetails() { }
        /// <summary>
        /// Ignores all its arguments here; DevExpress expands or collapses the given relation's
        /// detail of that master row.
        /// </summary>
        public void SetMasterRowExpandedEx(int h, int relationIndex, bool expanded) { }
        /// <summary>
        /// Always null in this stub; DevExpress returns the detail view of the master row when that
        /// detail is expanded.
        /// </summary>
        public BaseView GetDetailView(int h, int relationIndex) => null;
        public override Base.ViewInfo.BaseViewInfo GetViewInfo() => new GridViewInfo(this);
        /// <summary>
        /// BeginSelection and EndSelection do nothing here; in DevExpress they batch selection
        /// changes so that SelectionChanged is raised once, at EndSelection.
        /// </summary>
        public void BeginSelection() { }
        public void EndSelection() { }
        public string GetExtraFilterText => FindFilterText;
        public void SetGridControlAccessMetod(GridControl grid) => GridControl = grid;
        public void CopyToClipboard() { if (GridControl?.MainViewCore == this && Dgv.GetCellCount(DataGridViewElementStates.Selected) > 0) Clipboard.SetDataObject(Dgv.GetClipboardContent()); }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, Row, RowCell, RowIndicator, Column, ColumnPanel, ColumnEdge, GroupPanel, EmptyRow, HScrollBar, VScrollBar, Footer, RowDetail, MasterTabPageHeader, FilterPanel }
    public class GridHitInfo : Base.ViewInfo.BaseHitInfo
    {
        public GridHitTest HitTest { get; internal set; }
        public int RowHandle { get; internal set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; internal set; }
        public BaseView View { get; internal set; }
        public bool InRow => RowHandle >= 0;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
        public bool InColumn => HitTest == GridHitTest.Column;
        public bool IsValid => true;
    }
    public class GridViewInfo : Base.ViewInfo.BaseViewInfo
    {
        public GridViewInfo(GridView view) : base(view) { }
        public void UpdateCellAppearance(GridCellInfo cell) { }
        public GridViewAppearances PaintAppearance => ((GridView)View).Appearance;
        public int CalcRealViewHeight(Rectangle viewRect, bool calcFullHeight)
        {
            var d = View.GridControl?.Dgv; if (d == null) return viewRect.Height;
            int h = d.ColumnHeadersVisible ? d.ColumnHeadersHeight : 0;
            foreach (DataGridViewRow r in d.Rows) h += r.Height;
            if (View.GridControl.MainViewCore == View) h += View.GridControl.DetailGridHeight;
            return Math.Min(h + 2, viewRect.Height);
        }
        public GridColumnInfoArgs ColumnsInfo(GridColumn column)
        {
            var d = View.GridControl?.Dgv;
            return new GridColumnInfoArgs { Column = column, Bounds = d == null || column?.DgvColumn == null ? Rectangle.Empty : d.GetCellDisplayRectangle(column.DgvColumn.Index, -1, false) };
        }
        public GridCellInfo GetGridCellInfo(int rowHandle, GridColumn column) => new GridCellInfo { RowHandle = rowHandle, Column = column };
        public GridCellInfo GetGridCellInfo(GridHitInfo hi) => GetGridCellInfo(hi.RowHandle, hi.Column);
    }
    public class GridCellInfo
    {
        public int RowHandle { get; set; }
        public GridColumn Column { get; set; }
        public Rectangle Bounds { get; set; }
        public GridRowCellState State { get; set; }
        public object CellValue { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo ViewInfo { get; set; } = new DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo((DevExpress.XtraEditors.Repository.RepositoryItem)null);
        public bool IsMerged => MergedCell != null;
        public GridMergedCellInfo MergedCell { get; set; }
    }
    public class GridMergedCellInfo
    {
        public System.Collections.Generic.List<GridCellInfo> MergedCells { get; } = new System.Collections.Generic.List<GridCellInfo>();
    }
    public class GridColumnInfoArgs : DevExpress.Utils.Drawing.ObjectInfoArgs
    {
        public GridColumn Column { get; set; }
        public System.Collections.Generic.List<object> InnerElements { get; } = new System.Collections.Generic.List<object>();
    }
}

namespace DevExpress.XtraGrid.Views.Grid.Drawing
{
    public class GridViewDrawArgs
    {
        public GridViewDrawArgs(ViewInfo.GridViewInfo viewInfo) { ViewInfo = viewInfo; }
        public ViewInfo.GridViewInfo ViewInfo { get; }
    }
    public class GridPainter : BaseViewPainter
    {
        public GridPainter(GridView view) : base(view) { }
        public new GridView View => (GridView)base.View;
        /// <summary>
        /// Draws nothing in this stub, whereas DevExpress paints the cell here.
        /// </summary>
        protected virtual void DrawRowCell(GridViewDrawArgs e, ViewInfo.GridCellInfo cell) { }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum GridRowCellState { Default = 0, Focused = 1, Selected = 2, FocusedCell = 4, GridFocused = 8, FocusedAndGridFocused = 9, Dirty = 16 }
}

namespace DevExpress.XtraGrid.Views.Base.ViewInfo
{
    public class BaseHitInfo { public Point HitPoint { get; internal set; } }
    public class BaseViewInfo
    {
        public BaseViewInfo(BaseView view) { View = view; }
        public BaseView View { get; }
        public Rectangle Bounds => View.GridControl?.ClientRectangle ?? Rectangle.Empty;
        public Rectangle ClientBounds => Bounds;
    }
}
