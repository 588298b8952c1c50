// Stand-in for DevExpress's WinForms library: LayoutView and CardView (shown as rows of the grid's DataGridView), cards, fields, hit info.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid.Views.Layout
{
    public enum LayoutViewMode { SingleRecord, Row, Column, MultiRow, MultiColumn, Carousel }
    public enum ScrollBarOrientation { Default, Horizontal, Vertical }
    public enum LayoutCardArrangeRule { ShowWholeCards, AllowPartialCards }

    public class LayoutViewAppearances
    {
        public AppearanceObject Card { get; } = new AppearanceObject();
        public AppearanceObject CardCaption { get; } = new AppearanceObject();
        public AppearanceObject FocusedCardCaption { get; } = new AppearanceObject();
        public AppearanceObject SelectedCardCaption { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionCardCaption { get; } = new AppearanceObject();
        public AppearanceObject FieldValue { get; } = new AppearanceObject();
        public AppearanceObject FieldCaption { get; } = new AppearanceObject();
        public AppearanceObject ViewBackground { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
    }
    public class LayoutViewOptionsView
    {
        public bool AllowHotTrackFields { get; set; } = true;
        public LayoutCardArrangeRule CardArrangeRule { get; set; }
        public ContentAlignment ContentAlignment { get; set; }
        public int PartialCardWrapThreshold { get; set; }
        public bool ShowCardCaption { get; set; } = true;
        public bool ShowCardExpandButton { get; set; } = true;
        public bool ShowCardLines { get; set; } = true;
        public bool ShowCardBorderIfCaptionHidden { get; set; } = true;
        public bool ShowCardFieldBorders { get; set; }
        public bool ShowHeaderPanel { get; set; } = true;
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public LayoutViewMode ViewMode { get; set; }
    }
    public class LayoutViewOptionsBehavior { public ScrollVisibility ScrollVisibility { get; set; } public bool Editable { get; set; } = true; public bool ReadOnly { get; set; } }
    public class LayoutViewOptionsCustomization { public bool AllowFilter { get; set; } = true; public bool AllowSort { get; set; } = true; }
    public class LayoutViewOptionsHeaderPanel { public bool ShowCustomizeButton { get; set; } = true; public bool ShowPanButton { get; set; } = true; }
    public class LayoutViewOptionsMultiRecordMode { public ScrollBarOrientation MultiRowScrollBarOrientation { get; set; } public int MaxCardRows { get; set; } public int MaxCardColumns { get; set; } }
    public class LayoutViewOptionsItemText { public int TextToControlDistance { get; set; } }

    public class LayoutViewCard : DevExpress.XtraLayout.LayoutControlGroup, System.ComponentModel.ISupportInitialize
    {
        public LayoutViewCard() { }
        public int RowHandle { get; internal set; } = GridControl.InvalidRowHandle;
        internal int VisibleRow { get; set; }
        public int VisibleIndex => VisibleRow;
        public int X => Bounds.X;
        public int Y => Bounds.Y;
        public Rectangle Bounds { get; internal set; }
        public Locations TextLocation { get; set; }
        public DevExpress.Utils.Drawing.ObjectInfoArgs ViewInfo { get; } = new DevExpress.Utils.Drawing.ObjectInfoArgs();
        public GroupElementLocation HeaderButtonsLocation { get; set; }
        public LayoutViewOptionsItemText OptionsItemText { get; } = new LayoutViewOptionsItemText();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LayoutViewField : DevExpress.XtraLayout.LayoutRepositoryItem
    {
        public LayoutViewColumn Column { get; internal set; }
        public string FieldName => Column?.FieldName;
    }
    public class LayoutViewColumn : GridColumn
    {
        public LayoutViewColumn() { LayoutViewField = new LayoutViewField { Column = this }; }
        public LayoutViewField LayoutViewField { get; set; }
    }

    public class LayoutViewColumnCollection : IEnumerable<LayoutViewColumn>
    {
        readonly GridColumnCollection cols;
        internal LayoutViewColumnCollection(GridColumnCollection c) { cols = c; }
        public int Count => cols.Count;
        public LayoutViewColumn this[int i] => cols[i] as LayoutViewColumn;
        public LayoutViewColumn this[string fieldName] => cols[fieldName] as LayoutViewColumn;
        public int Add(GridColumn c) => cols.Add(c);
        public void AddRange(GridColumn[] c) => cols.AddRange(c);
        public void Clear() => cols.Clear();
        public IEnumerator<LayoutViewColumn> GetEnumerator() => cols.Cast<GridColumn>().OfType<LayoutViewColumn>().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class LayoutView : GridView
    {
        public LayoutView() { }
        public LayoutView(GridControl grid) : base(grid) { }
        public new LayoutViewAppearances Appearance { get; } = new LayoutViewAppearances();
        public new LayoutViewOptionsView OptionsView { get; } = new LayoutViewOptionsView();
        public new LayoutViewOptionsBehavior OptionsBehavior { get; } = new LayoutViewOptionsBehavior();
        public new LayoutViewOptionsCustomization OptionsCustomization { get; } = new LayoutViewOptionsCustomization();
        public LayoutViewOptionsHeaderPanel OptionsHeaderPanel { get; } = new LayoutViewOptionsHeaderPanel();
        public LayoutViewOptionsMultiRecordMode OptionsMultiRecordMode { get; } = new LayoutViewOptionsMultiRecordMode();
        public LayoutViewOptionsItemText OptionsItemText { get; } = new LayoutViewOptionsItemText();
        public LayoutViewCard TemplateCard { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public int CardHorzInterval { get; set; }
        public int CardVertInterval { get; set; }
        public Size CardMinSize { get; set; }
        public string CardCaptionFormat { get; set; }
        public bool DetailAutoHeight { get; set; }
        public new LayoutViewColumnCollection Columns => new LayoutViewColumnCollection(base.Columns);
        internal override GridColumn CreateColumn() => new LayoutViewColumn();
        public int VisibleRecordIndex { get => FocusedRowHandle; set => FocusedRowHandle = value; }
        public event RowCellCustomDrawEventHandler CustomDrawCardFieldValue;
        public event Events.LayoutViewVisibleRecordIndexChangedEventHandler VisibleRecordIndexChanged;
        internal override void HookMore(DataGridView d)
        {
            base.HookMore(d);
            FocusedRowChanged += (s, e) => VisibleRecordIndexChanged?.Invoke(this, new Events.LayoutViewVisibleRecordIndexChangedEventArgs(e.FocusedRowHandle, e.PrevFocusedRowHandle));
            d.CellPainting += (s, e) =>
            {
                if (GridControl?.MainViewCore != this || CustomDrawCardFieldValue == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var col = base.Columns.ForDgv(d.Columns[e.ColumnIndex]); if (col == null) return;
                var c = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, new AppearanceObject(), e.RowIndex, col, GetRowCellValue(e.RowIndex, col), Convert.ToString(e.FormattedValue));
                CustomDrawCardFieldValue(this, c); if (c.Handled) e.Handled = true;
            };
        }
        internal override void ApplyOptions(DataGridView d)
        {
            base.ApplyOptions(d);
            d.ColumnHeadersVisible = false; d.RowHeadersVisible = false; 
            d.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
            if (Appearance.ViewBackground.Options.UseBackColor && Appearance.ViewBackground.BackColor.A == 255) d.BackgroundColor = Appearance.ViewBackground.BackColor;
        }
        public new ViewInfo.LayoutViewHitInfo CalcHitInfo(Point pt)
        {
            var g = base.CalcHitInfo(pt);
            var hi = new ViewInfo.LayoutViewHitInfo { HitPoint = pt, RowHandle = g.RowHandle, Column = g.Column, View = this, InBounds = GridControl != null && GridControl.ClientRectangle.Contains(pt) };
            if (g.InRow) hi.HitCard = CardOf(g.RowHandle);
            return hi;
        }
        public new ViewInfo.LayoutViewHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));
        internal LayoutViewCard CardOf(int h)
        {
            var c = new LayoutViewCard { RowHandle = h, VisibleRow = h };
            if (GridControl?.MainViewCore == this && h >= 0 && h < Dgv.Rows.Count) c.Bounds = Dgv.GetRowDisplayRectangle(h, false);
            return c;
        }
        public override Base.ViewInfo.BaseViewInfo GetViewInfo() => new ViewInfo.LayoutViewInfo(this);
    }
}

namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
{
    public enum LayoutViewHitTest { None, Card, CardCaption, Field, FieldCaption, FieldValue, FieldPopupActionArea, LayoutItem, CardExpandButton }
    public class LayoutViewHitInfo : Base.ViewInfo.BaseHitInfo
    {
        public LayoutViewHitInfo() { }
        public int RowHandle { get; set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; set; }
        public BaseView View { get; set; }
        public LayoutViewCard HitCard { get; set; }
        /// <summary>
        /// Only None, Card and FieldValue come out of this stub; DevExpress also tells card
        /// captions, field captions, expand buttons and other card parts apart.
        /// </summary>
        public LayoutViewHitTest HitTest => HitCard == null ? LayoutViewHitTest.None : Column == null ? LayoutViewHitTest.Card : LayoutViewHitTest.FieldValue;
        public LayoutViewField HitField => (Column as LayoutViewColumn)?.LayoutViewField;
        public bool InBounds { get; set; }
        public bool InCard => HitCard != null;
        public bool InField => InCard && Column != null;
        public bool IsValid => true;
    }
    public class LayoutViewInfo : Base.ViewInfo.BaseViewInfo
    {
        public LayoutViewInfo(LayoutView view) : base(view) { Painter = new Drawing.LayoutViewPainter(view); }
        public Drawing.LayoutViewPainter Painter { get; }
        public LayoutViewRects ViewRects => new LayoutViewRects { CardsRect = ClientBounds };
        public List<Line> GetLines()
        {
            var l = new List<Line>(); var c = VisibleCards;
            for (int i = 0; i + 1 < c.Count; i++) { int x = (c[i].Bounds.Right + c[i + 1].Bounds.Left) / 2; l.Add(new Line { BeginPoint = new Point(x, c[i].Bounds.Top), EndPoint = new Point(x, c[i].Bounds.Bottom) }); }
            return l;
        }
        public List<LayoutViewCard> VisibleCards
        {
            get
            {
                var v = (LayoutView)View; var l = new List<LayoutViewCard>();
                if (v.GridControl?.MainViewCore != v) return l;
                foreach (DataGridViewRow r in v.Dgv.Rows) if (r.Displayed) l.Add(v.CardOf(r.Index));
                return l;
            }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
{
    public class LayoutViewRects { public Rectangle CardsRect { get; set; } }
    public class Line { public Point BeginPoint { get; set; } public Point EndPoint { get; set; } }
}

namespace DevExpress.XtraGrid.Views.Layout.Drawing
{
    public class LayoutViewPainter : BaseViewPainter { public LayoutViewPainter(LayoutView view) : base(view) { } }
}

namespace DevExpress.XtraGrid.Views.Layout.Events
{
    public class LayoutViewVisibleRecordIndexChangedEventArgs : EventArgs
    {
        public LayoutViewVisibleRecordIndexChangedEventArgs(int visibleRecordIndex, int prevVisibleRecordIndex) { VisibleRecordIndex = visibleRecordIndex; PrevVisibleRecordIndex = prevVisibleRecordIndex; }
        public int VisibleRecordIndex { get; }
        public int PrevVisibleRecordIndex { get; }
    }
    public delegate void LayoutViewVisibleRecordIndexChangedEventHandler(object sender, LayoutViewVisibleRecordIndexChangedEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Card
{
    public class CardView : GridView
    {
        public CardView() { }
        public CardView(GridControl grid) : base(grid) { }
        public string CardCaptionFormat { get; set; }
    }
}
