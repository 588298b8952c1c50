namespace EvlaVia
{
    public partial class pdfblobconverted
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
