namespace EvlaVia
{
    public partial class WFDelegateTask
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.UpdatePanel UPDelegate;

        protected global::DevExpress.Web.ASPxLabel lblRefDocs;

        protected global::DevExpress.Web.ASPxComboBox drpUser;

        protected global::DevExpress.Web.ASPxButton btnDelegate;

        protected global::DevExpress.Web.ASPxButton btnClose;
    }
}
