namespace EvlaVia
{
    public partial class SharedLogin
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::DevExpress.Web.ASPxTextBox txtName;

        protected global::DevExpress.Web.ASPxTextBox txtEmail;

        protected global::DevExpress.Web.ASPxTextBox txtCompany;

        protected global::DevExpress.Web.ASPxTextBox txtPassword;

        protected global::DevExpress.Web.ASPxButton btnLogin;

        protected global::DevExpress.Web.ASPxCheckBox chkRemember;
    }
}
