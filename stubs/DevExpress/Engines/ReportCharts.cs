// Stand-in for DevExpress's XtraReports charts (the web client's report viewer): a report chart holding series, a
// series bound to a table's argument column, and a container printing a component (the grid exporter) in a report.
using System.Collections.Generic;

namespace DevExpress.XtraCharts
{
    public partial class Series
    {
        public string LegendTextPattern { get; set; }
        public void BindToData(object dataSource, string argumentDataMember) { DataSource = dataSource; ArgumentDataMember = argumentDataMember; }
    }
}

namespace DevExpress.XtraReports.UI
{
    public class XRChart : XRControl
    {
        public object DataSource { get; set; }
        public List<DevExpress.XtraCharts.Series> Series { get; } = new List<DevExpress.XtraCharts.Series>();
        public float TopF { get { return LocationF.Y; } set { LocationF = new System.Drawing.PointF(LocationF.X, value); } }
    }
    public class PrintableComponentContainer : XRControl { public object PrintableComponent { get; set; } }
}
