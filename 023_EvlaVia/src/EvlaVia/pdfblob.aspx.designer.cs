namespace EvlaVia
{
    public partial class pdfblob
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
