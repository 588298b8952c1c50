namespace EvlaVia
{
    public partial class EditDocumentClose
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.Image Image1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxRadioButton rdCheckIn;
        protected global::DevExpress.Web.ASPxRadioButton ASPxRadioButton2;
        protected global::DevExpress.Web.ASPxRadioButton ASPxRadioButton3;
    }
}
