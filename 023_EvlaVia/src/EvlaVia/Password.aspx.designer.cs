namespace EvlaVia
{
    public partial class Password
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl body1;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel lblPwd;
        protected global::DevExpress.Web.ASPxTextBox txtPwd;
        protected global::System.Web.UI.WebControls.Button Button1;
    }
}
