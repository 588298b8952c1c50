namespace EvlaVia
{
    public partial class frmIndexApplyWarning
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxImage imgwarning;
        protected global::DevExpress.Web.ASPxLabel lbldataloss;
        protected global::DevExpress.Web.ASPxLabel lblwarning;
        protected global::DevExpress.Web.ASPxCheckBox chkProceed;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOverwrite;
    }
}
