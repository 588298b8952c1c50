namespace EvlaVia
{
    public partial class DocumentNotes
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPNotes;
        protected global::System.Web.UI.WebControls.TextBox TxtNotes;
        protected global::System.Web.UI.WebControls.TextBox TxtNewNotes;
        protected global::DevExpress.Web.ASPxButton BtnSaved;
        protected global::DevExpress.Web.ASPxButton BtnClosed;
    }
}
