// Stand-in for DevExpress's XtraReports (the web client's report pages): whether a report asks for its parameters
// before it is shown, the rich-text label that shows HTML, and the controls' set-up brackets.
namespace DevExpress.XtraReports.UI
{
    public partial class XtraReport
    {
        public bool RequestParameters { get; set; } = true;
    }
    public class XRRichText : XRControl { public string Html { get; set; } }
}

namespace DevExpress.XtraReports.UI
{
    /// <summary>A report's controls bracket their set-up with BeginInit/EndInit (the site's signing certificate).</summary>
    public partial class XRControl : System.ComponentModel.ISupportInitialize
    {
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }
    }
}
