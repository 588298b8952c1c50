namespace EvlaVia
{
    public partial class AddWFUser
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdMain;
        protected global::DevExpress.Web.ASPxGridView grdWFUser;
        protected global::DevExpress.Web.ASPxHiddenField hdnOpenFor;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOk;
    }
}
