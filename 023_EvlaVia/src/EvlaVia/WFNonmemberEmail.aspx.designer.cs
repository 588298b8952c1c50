namespace EvlaVia
{
    public partial class WFNonmemberEmail
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;

        protected global::DevExpress.Web.ASPxMemo txtEmail;

        protected global::System.Web.UI.WebControls.HiddenField hdnEmail;

        protected global::DevExpress.Web.ASPxButton btnOK;

        protected global::DevExpress.Web.ASPxButton btnClose;
    }
}
