// Stand-in for DevExpress's WinForms library: ChartControl drawing its series as bars, with series, titles, legend and diagram holders.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.XtraCharts
{
    public enum ViewType { Bar, StackedBar, SideBySideStackedBar, Pie, Doughnut, Line, Area, Point }
    public enum ScaleType { Auto, Qualitative, Numerical, DateTime }
    public enum PointView { Argument, Values, ArgumentAndValues, SeriesName, Undefined }
    public enum NumericFormat { General, Number, Currency, Percent, Scientific, FixedPoint }
    public enum ResolveOverlappingMode { None, Default, HideOverlapped, JustifyAroundPoint, JustifyAllAroundPoint }

    public class NumericOptions { public NumericFormat Format { get; set; } }
    public class PointOptions { public PointView PointView { get; set; } public NumericOptions ValueNumericOptions { get; } = new NumericOptions(); }
    public class SeriesLabel { public PointOptions PointOptions { get; } = new PointOptions(); public ResolveOverlappingMode ResolveOverlappingMode { get; set; } public bool Visible { get; set; } = true; }
    public class ChartTitle { public string Text { get; set; } public bool Visible { get; set; } = true; }
    public class Legend { public bool Visible { get; set; } = true; }
    public class Diagram { }
    public class XYDiagram : Diagram { public bool Rotated { get; set; } }
    public class SimpleDiagram : Diagram { }

    public partial class Series
    {
        public Series() { }
        public Series(string name, ViewType viewType) { Name = name; ViewType = viewType; }
        public string Name { get; set; }
        public ViewType ViewType { get; set; }
        public object DataSource { get; set; }
        public string ArgumentDataMember { get; set; }
        public ScaleType ArgumentScaleType { get; set; }
        public ScaleType ValueScaleType { get; set; }
        public List<string> ValueDataMembers { get; } = new List<string>();
        public SeriesLabel Label { get; } = new SeriesLabel();
        public string ToolTipSeriesPattern { get; set; }

        /// <summary>
        /// Reads only a DataTable or DataView and only the first value column, and gives 0 for a
        /// value that does not parse; DevExpress series can also bind to other list sources.
        /// </summary>
        internal IEnumerable<KeyValuePair<string, double>> Points()
        {
            object ds = DataSource;
            if (ds is DataTable t) ds = t.DefaultView;
            if (!(ds is DataView v) || ArgumentDataMember == null || ValueDataMembers.Count == 0 || !v.Table.Columns.Contains(ArgumentDataMember) || !v.Table.Columns.Contains(ValueDataMembers[0])) yield break;
            foreach (DataRowView r in v)
            {
                double.TryParse(Convert.ToString(r[ValueDataMembers[0]]), out double d);
                yield return new KeyValuePair<string, double>(Convert.ToString(r[ArgumentDataMember]), d);
            }
        }
    }

    /// <summary>
    /// Unlike DevExpress's ChartControl, which draws each series in its view type (pie, line, area
    /// and so on), this stub paints every point of every series as a horizontal bar sized by its
    /// absolute value against the largest one, below the visible titles.
    /// </summary>
    public class ChartControl : Control
    {
        public ChartControl() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); BackColor = Color.White; }
        public List<Series> Series { get; } = new List<Series>();
        public List<ChartTitle> Titles { get; } = new List<ChartTitle>();
        public Legend Legend { get; } = new Legend();
        public Diagram Diagram => Series.Count > 0 && (Series[0].ViewType == ViewType.Pie || Series[0].ViewType == ViewType.Doughnut) ? (Diagram)simple : xy;
        public Utils.DefaultBoolean ToolTipEnabled { get; set; }
        readonly XYDiagram xy = new XYDiagram(); readonly SimpleDiagram simple = new SimpleDiagram();

        internal IEnumerable<string> Lines()
        {
            foreach (var t in Titles) yield return t.Text;
            foreach (var s in Series) foreach (var p in s.Points()) yield return p.Key + "\t" + p.Value;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics; float y = 4;
            foreach (var t in Titles.Where(t => t.Visible)) { g.DrawString(t.Text, Font, Brushes.Black, 4, y); y += Font.Height + 4; }
            var pts = Series.SelectMany(s => s.Points()).ToList();
            if (pts.Count == 0) return;
            double max = Math.Max(1e-9, pts.Max(p => Math.Abs(p.Value)));
            float h = Math.Max(4, Math.Min(24, (Height - y - 4) / pts.Count - 2)), labelW = Width / 3f;
            foreach (var p in pts)
            {
                g.DrawString(p.Key, Font, Brushes.Black, new RectangleF(4, y, labelW - 8, h));
                g.FillRectangle(Brushes.SteelBlue, labelW, y, (float)((Width - labelW - 8) * Math.Abs(p.Value) / max), h);
                y += h + 2;
            }
        }
    }
}
