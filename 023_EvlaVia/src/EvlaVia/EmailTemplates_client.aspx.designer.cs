namespace EvlaVia
{
    public partial class EmailTemplates_client
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel lblFrom;
        protected global::DevExpress.Web.ASPxLabel ASPxlblFrom;
        protected global::System.Web.UI.UpdatePanel UPTokens;
        protected global::DevExpress.Web.ASPxLabel lblto;
        protected global::DevExpress.Web.ASPxTokenBox ASPxTknTo;
        protected global::DevExpress.Web.ASPxButton btnAdrsBook;
        protected global::DevExpress.Web.ASPxLabel lblBcc;
        protected global::DevExpress.Web.ASPxTokenBox ASPxTknBCC;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLabel lblAttach;
        protected global::System.Web.UI.UpdatePanel UPAttachment;
        protected global::DevExpress.Web.ASPxTokenBox ASPxtknattach;
        protected global::DevExpress.Web.ASPxButton ASPxButtonAdd;
        protected global::DevExpress.Web.ASPxLabel lblsubj;
        protected global::DevExpress.Web.ASPxTextBox txtSub;
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor HTMLMessage;
        protected global::DevExpress.Web.ASPxButton btnsend;
        protected global::DevExpress.Web.ASPxButton btncancel;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
    }
}
