namespace EvlaVia
{
    public partial class TaskNotes
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.UpdatePanel UPNotes;

        protected global::DevExpress.Web.ASPxGridView GrdNotes;

        protected global::System.Web.UI.WebControls.TextBox TxtNewNotes;

        protected global::DevExpress.Web.ASPxButton BtnSave;

        protected global::System.Web.UI.WebControls.RequiredFieldValidator ValidNotes1;

        protected global::DevExpress.Web.ASPxButton btnClose;

        protected global::DevExpress.Web.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
