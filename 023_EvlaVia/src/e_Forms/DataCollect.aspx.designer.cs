namespace e_Forms
{
    public partial class DataCollect
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSubmitFrm_Cont;
        protected global::System.Web.UI.UpdatePanel upSubmit;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl DragAndDropMainDivID;
        protected global::System.Web.UI.WebControls.Panel Panel1;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.WebControls.Image Image1;
        protected global::System.Web.UI.WebControls.Localize Localize1;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
