namespace EvlaVia
{
    public partial class DvSignature
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdateTab;
        protected global::DevExpress.Web.ASPxPageControl pgCtrltabsign1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl thumbcanvas;
        protected global::DevExpress.Web.ASPxTextBox txtPtitle;
        protected global::DevExpress.Web.ASPxMemo txtMessage;
        protected global::DevExpress.Web.ASPxPopupControl privateMsg;
        protected global::DevExpress.Web.PopupControlContentControl popupElements;
        protected global::DevExpress.Web.ASPxMemo memoprivateMsg;
        protected global::DevExpress.Web.ASPxButton btnpvtMsgok;
        protected global::DevExpress.Web.ASPxButton btnpvtMsgcancel;
        protected global::DevExpress.Web.ASPxPopupControl accessCode;
        protected global::DevExpress.Web.ASPxMemo memoaccessCode;
        protected global::DevExpress.Web.ASPxButton btnaccCodeok;
        protected global::DevExpress.Web.ASPxButton btnaccCodecancel;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::System.Web.UI.WebControls.HiddenField HdnFileIDs;
    }
}
