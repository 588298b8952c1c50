namespace EvlaVia
{
    public partial class OrgUnitListing
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel upADUser;
        protected global::System.Web.UI.WebControls.HiddenField hdnResult;
        protected global::DevExpress.Web.ASPxGridView gvUsers;
        protected global::DevExpress.Web.ASPxButton btnAdd;
    }
}
