namespace EvlaVia
{
    public partial class Rename
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel lblRename;
        protected global::DevExpress.Web.ASPxTextBox txtRename;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxButton btnCancel;
    }
}
