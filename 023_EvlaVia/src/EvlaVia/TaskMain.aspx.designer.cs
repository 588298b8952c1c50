namespace EvlaVia
{
    public partial class TaskMain
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.WebControls.HiddenField HdnImportToFolderID;
        protected global::DevExpress.Web.ASPxSplitter Spliter;
        protected global::System.Web.UI.UpdatePanel UPToolbar;
        protected global::DevExpress.Web.ASPxMenu ToolbarMain;
        protected global::DevExpress.Web.ASPxMenu tbOpenClose;
        protected global::DevExpress.Web.ASPxButton btnTaskIn;
        protected global::DevExpress.Web.ASPxButton btnTaskOut;
        protected global::DevExpress.Web.ASPxButton btnPersonal;
        protected global::System.Web.UI.UpdatePanel UPMain;
        protected global::System.Web.UI.WebControls.Label LblTaskList;
        protected global::System.Web.UI.WebControls.Label LblSwitch;
        protected global::DevExpress.Web.ASPxButton BtnSwitch;
        protected global::DevExpress.Web.ASPxGridView GrdMain;
        protected global::DevExpress.Web.ASPxPopupMenu ContextMenuTasks;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindow;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
