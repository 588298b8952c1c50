namespace EvlaVia
{
    public partial class frmSignNameTemplate
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtName;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxRadioButtonList rdgVisibility;
        protected global::DevExpress.Web.ASPxButton btnok;
        protected global::DevExpress.Web.ASPxButton btncancel;
    }
}
