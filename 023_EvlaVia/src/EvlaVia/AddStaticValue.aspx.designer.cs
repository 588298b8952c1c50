namespace EvlaVia
{
    public partial class AddStaticValue
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::DevExpress.Web.ASPxLabel lblIndexValue;

        protected global::DevExpress.Web.ASPxComboBox cmbValue;

        protected global::DevExpress.Web.ASPxButton btnsave;
    }
}
