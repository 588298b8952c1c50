namespace EvlaVia
{
    public partial class SaveSearch
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtSSName;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxRadioButtonList rdgSavesearch;
        protected global::DevExpress.Web.ASPxCheckBox chkShowCriteria;
        protected global::DevExpress.Web.ASPxButton btncancel;
        protected global::DevExpress.Web.ASPxButton btnOk;
    }
}
