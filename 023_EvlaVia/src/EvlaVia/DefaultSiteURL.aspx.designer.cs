namespace EvlaVia
{
    public partial class DefaultSiteURL
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.UpdatePanel UPMainTabs;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;

        protected global::DevExpress.Web.ASPxTextBox txtSiteURL;

        protected global::DevExpress.Web.ASPxButton btnEdit;
    }
}
