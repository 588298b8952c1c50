namespace EvlaVia
{
    public partial class WFPwdMsg
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxPanel pnlMsg;
        protected global::DevExpress.Web.ASPxLabel lblComment;
        protected global::DevExpress.Web.ASPxMemo txtComment;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOk;
        protected global::DevExpress.Web.ASPxPanel pnlUser;
        protected global::DevExpress.Web.PanelContent PanelContent1;
        protected global::DevExpress.Web.ASPxLabel lblPwd;
        protected global::DevExpress.Web.ASPxTextBox txtPwd;
        protected global::DevExpress.Web.ASPxButton btnCancel_user;
        protected global::DevExpress.Web.ASPxButton btnok_user;
    }
}
