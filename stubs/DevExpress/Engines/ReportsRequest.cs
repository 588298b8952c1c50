// Stand-in for DevExpress's XtraReports (the web client's report pages): whether a report asks for its parameters
// before it is shown, and the rich-text label that shows HTML.
namespace DevExpress.XtraReports.UI
{
    public partial class XtraReport
    {
        public bool RequestParameters { get; set; } = true;
    }
    public class XRRichText : XRControl { public string Html { get; set; } }
}
