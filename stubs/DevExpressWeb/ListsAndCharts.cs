// Stand-in for DevExpress's ASP.NET controls: the base collection types the workflow pages cast list items and
// selections to, a button's background image, the grid's filter bar setting and the chart container interface.
using System.Collections.Generic;

namespace DevExpress.Web
{
    /// <summary>A list editor's items seen through their base collection type.</summary>
    public class ListEditItemCollectionBase
    {
        readonly ListEditItemCollection items;
        ListEditItemCollectionBase(ListEditItemCollection items) { this.items = items; }
        public static explicit operator ListEditItemCollectionBase(ListEditItemCollection items) { return new ListEditItemCollectionBase(items); }
        public int Count { get { return items.Count; } }
        public ListEditItem this[int index] { get { return items[index]; } }
    }
    /// <summary>A list editor's selected items seen through their base collection type.</summary>
    public class SelectedItemAndIndexCollectionBase
    {
        readonly SelectedItemCollection items;
        SelectedItemAndIndexCollectionBase(SelectedItemCollection items) { this.items = items; }
        public static explicit operator SelectedItemAndIndexCollectionBase(SelectedItemCollection items) { return new SelectedItemAndIndexCollectionBase(items); }
        public int Count { get { return items.Count; } }
        public ListEditItem this[int index] { get { return items[index]; } }
    }
    /// <summary>A list editor's selected values seen through their base collection type.</summary>
    public class SelectedValueCollectionBase
    {
        readonly List<object> values;
        SelectedValueCollectionBase(List<object> values) { this.values = values; }
        public static explicit operator SelectedValueCollectionBase(List<object> values) { return new SelectedValueCollectionBase(values); }
        public int Count { get { return values.Count; } }
        public object this[int index] { get { return values[index]; } }
    }
    public class BackgroundImage { public string ImageUrl { get; set; } }
    public enum GridViewStatusBarMode { Auto, Hidden, Visible }
}

namespace DevExpress.XtraCharts.Native
{
    /// <summary>A control that holds a chart (the web chart control).</summary>
    public interface IChartContainer { object Chart { get; } }
}
