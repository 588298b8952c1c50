namespace EvlaVia
{
    public partial class _2FAValidation
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxImage img2FA;
        protected global::System.Web.UI.WebControls.ValidationSummary ValidationSummary1;
        protected global::DevExpress.Web.ASPxPanel pnlEmail;
        protected global::System.Web.UI.WebControls.Label lblInstruction;
        protected global::DevExpress.Web.ASPxTextBox txtEmail;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rvfEmail;
        protected global::System.Web.UI.WebControls.RegularExpressionValidator revEmail;
        protected global::DevExpress.Web.ASPxButton btnSendOTP;
        protected global::DevExpress.Web.ASPxPanel pnlOtpVerification;
        protected global::System.Web.UI.WebControls.Label Label1;
        protected global::DevExpress.Web.ASPxTextBox txtOTP;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rvfOTP;
        protected global::System.Web.UI.WebControls.RegularExpressionValidator revOTP;
        protected global::DevExpress.Web.ASPxButton btnContinue;
    }
}
