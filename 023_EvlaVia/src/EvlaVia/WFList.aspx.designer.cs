namespace EvlaVia
{
    public partial class WFList
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::DevExpress.Web.ASPxCallbackPanel callbackMain;

        protected global::System.Web.UI.UpdatePanel upWorkflow;

        protected global::DevExpress.Web.ASPxGridView GrdMain;

        protected global::DevExpress.Web.ASPxMenu mnuCrCopy;

        protected global::DevExpress.Web.ASPxMenu mnuNewWF;

        protected global::DevExpress.Web.ASPxMenu mnuEditWF;

        protected global::DevExpress.Web.ASPxMenu mnuDeleteWF;

        protected global::DevExpress.Web.ASPxMenu mnuClose;

        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;

        protected global::DevExpress.Web.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
