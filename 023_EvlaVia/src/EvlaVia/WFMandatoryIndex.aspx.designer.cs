namespace EvlaVia
{
    public partial class WFMandatoryIndex
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;

        protected global::DevExpress.Web.ASPxComboBox ddlProfile;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;

        protected global::System.Web.UI.UpdatePanel UpdateTab;

        protected global::DevExpress.Web.ASPxCheckBoxList chkIndex;

        protected global::DevExpress.Web.ASPxButton btnSave;

        protected global::DevExpress.Web.ASPxButton btnCancel;
    }
}
