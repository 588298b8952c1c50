namespace EvlaVia
{
    public partial class WFDigitalSignSetup
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxCallback ASPxCallback1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxRadioButton rdVisibility0;
        protected global::DevExpress.Web.ASPxRadioButton rdVisibility1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxComboBox cmbLocation;
        protected global::System.Web.UI.UpdatePanel upImage;
        protected global::DevExpress.Web.ASPxImage imgPage;
        protected global::System.Web.UI.HtmlControls.HtmlImage imgSign;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxButton btnCancel;
    }
}
