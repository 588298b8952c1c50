namespace EvlaVia.SignRequest
{
    public partial class frmDelTemplate
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;

        protected global::DevExpress.Web.ASPxComboBox cmbTemplate;

        protected global::DevExpress.Web.ASPxButton btnok;

        protected global::DevExpress.Web.ASPxButton btncancel;
    }
}
