namespace EvlaVia
{
    // The controls SharedLinkConfig.aspx.cs uses and no file declares (the page's designer part).
    public partial class SharedLinkConfig
    {
        protected global::DevExpress.Web.ASPxTextBox txtPwd;
        protected global::DevExpress.Web.ASPxTextBox txtConfPwd;
        protected global::DevExpress.Web.ASPxTextBox txtNamePath;
        protected global::DevExpress.Web.ASPxCheckBox chkPassword;
        protected global::DevExpress.Web.ASPxCheckBox chkExpiry;
        protected global::DevExpress.Web.ASPxDateEdit dtExp;
        protected global::DevExpress.Web.ASPxLabel lblPwd;
        protected global::DevExpress.Web.ASPxLabel lblDt;
        protected global::DevExpress.Web.ASPxLabel lblConfPwd;
        protected global::DevExpress.Web.ASPxHiddenField hdnPwd;
        protected global::DevExpress.Web.ASPxButton btnShare;
        protected global::DevExpress.Web.ASPxHyperLink hlReset;
        protected global::DevExpress.Web.ASPxTextBox dynamic;
    }
}
