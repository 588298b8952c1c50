namespace EvlaVia
{
    public partial class denied
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
