namespace EvlaVia
{
    public partial class Search
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxImage ASPxImage1;
        protected global::DevExpress.Web.ASPxTextBox txtFreeSearch;
        protected global::DevExpress.Web.ASPxCheckBox chkNameDesc;
        protected global::DevExpress.Web.ASPxCheckBox chkSrchindval_free;
        protected global::DevExpress.Web.ASPxCheckBox chkSrchContn_Free;
        protected global::DevExpress.Web.ASPxButton btnFreeSearch;
        protected global::System.Web.UI.WebControls.HiddenField hdnfld;
        protected global::DevExpress.Web.ASPxButton btnRefineSave;
        protected global::DevExpress.Web.ASPxHyperLink hypAdvSearchFree;
    }
}
