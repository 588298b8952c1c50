// Stand-in for DevExpress's WinForms library: XtraReport with bands, labels, data bindings and group fields, as plain holders.
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.XtraReports.UI
{
    public enum XRColumnSortOrder { None, Ascending, Descending }

    public class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) { PropertyName = propertyName; DataSource = dataSource; DataMember = dataMember; }
        public string PropertyName { get; }
        public object DataSource { get; }
        public string DataMember { get; }
    }
    public class XRBindingCollection : List<XRBinding>
    {
        public XRBinding Add(string propertyName, object dataSource, string dataMember) { var b = new XRBinding(propertyName, dataSource, dataMember); Add(b); return b; }
    }

    public partial class XRControl : Component
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
        public List<XRControl> Controls { get; } = new List<XRControl>();
    }
    public class XRLabel : XRControl { }

    public class GroupField
    {
        public GroupField(string fieldName, XRColumnSortOrder sortOrder) { FieldName = fieldName; SortOrder = sortOrder; }
        public string FieldName { get; }
        public XRColumnSortOrder SortOrder { get; }
    }

    public class Band : XRControl { }
    public class DetailBand : Band { public List<SubBand> SubBands { get; } = new List<SubBand>(); }
    public class GroupHeaderBand : Band { public List<GroupField> GroupFields { get; } = new List<GroupField>(); }

    public partial class XtraReport : Band
    {
        /// <summary>
        /// A plain list here: adding a band only stores it, whereas DevExpress's band collection
        /// also attaches the band to the report.
        /// </summary>
        public List<Band> Bands { get; } = new List<Band>();
        public object DataSource { get; set; }
        public string DataMember { get; set; }
    }
}
