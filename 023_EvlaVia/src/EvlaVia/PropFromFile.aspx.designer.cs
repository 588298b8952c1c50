namespace EvlaVia
{
    public partial class PropFromFile
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxHiddenField HiddenField;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtFilename;
        protected global::DevExpress.Web.ASPxUploadControl DocumentsUploadControl;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxComboBox cmbColumn;
        protected global::DevExpress.Web.ASPxCheckBox chkImport;
        protected global::DevExpress.Web.ASPxButton btnImport;
    }
}
