namespace EvlaVia.Controls
{
    public partial class PDFViewer
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ifrmPDFViewer;
    }
}
