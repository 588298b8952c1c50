namespace EvlaVia {

    public partial class ColumnsResize
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxGridView GrdResize;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxButton btnCancel;
    }
}
