namespace EvlaVia
{
    public partial class PopupAlert
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.HiddenField hdnOpenTaskInNewPage;
        protected global::DevExpress.Web.ASPxImage imgAlert;
        protected global::DevExpress.Web.ASPxLabel lblTitle;
        protected global::DevExpress.Web.ASPxImage ASPxImage1;
        protected global::System.Web.UI.WebControls.HiddenField hdnTaskID;
        protected global::System.Web.UI.WebControls.LinkButton lnkAlert;
        protected global::System.Web.UI.WebControls.HiddenField hdnEventID;
    }
}
