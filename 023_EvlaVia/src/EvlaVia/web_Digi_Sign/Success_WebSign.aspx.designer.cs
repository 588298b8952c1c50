namespace EvlaVia.web_Digi_Sign
{
    public partial class Success_WebSign
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSignDocDone;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSignDocCancelled;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl compfooter;
    }
}
