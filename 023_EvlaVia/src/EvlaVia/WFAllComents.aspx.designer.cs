namespace EvlaVia
{
    public partial class WFAllComents
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.UpdatePanel UPComments;

        protected global::DevExpress.Web.ASPxGridView gvComments;

        protected global::DevExpress.Web.ASPxButton btnClose;
    }
}
