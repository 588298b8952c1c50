namespace EvlaVia
{
    public partial class MelranexPreview
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl MyIframe;
    }
}
