namespace EvlaVia
{
    public partial class WFSelectIndex
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.WebControls.HiddenField hdnPropertyIDs;
        protected global::System.Web.UI.WebControls.HiddenField hdnPropertyValues;
        protected global::System.Web.UI.WebControls.HiddenField hdnDisplayValue;
        protected global::DevExpress.Web.ASPxCallbackPanel cbPnlMenu;
        protected global::DevExpress.Web.ASPxGridView GrdMain;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxButton btnClose;
        protected global::DevExpress.Web.ASPxPopupMenu ContextTextEdit;
        protected global::DevExpress.Web.ASPxPopupMenu ContextDateEdit;
    }
}
