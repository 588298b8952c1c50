namespace EvlaVia
{
    public partial class QuickEmail
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel rdPnlEmail;
        protected global::System.Web.UI.UpdatePanel upnlEmail;
        protected global::DevExpress.Web.ASPxLabel lblFrom;
        protected global::DevExpress.Web.ASPxLabel lblFromEmail;
        protected global::DevExpress.Web.ASPxLabel lblTo;
        protected global::DevExpress.Web.ASPxTextBox txtToEmail;
        protected global::DevExpress.Web.ASPxHyperLink lnkShowBCC;
        protected global::DevExpress.Web.ASPxLabel lblCC;
        protected global::DevExpress.Web.ASPxTextBox txtCC;
        protected global::DevExpress.Web.ASPxLabel lblBcc;
        protected global::DevExpress.Web.ASPxTextBox txtBcc;
        protected global::DevExpress.Web.ASPxCheckBox chkSendMyself;
        protected global::DevExpress.Web.ASPxLabel lblAttachment;
        protected global::DevExpress.Web.ASPxGridView grdAttachments;
        protected global::DevExpress.Web.ASPxHyperLink lnkAdd;
        protected global::DevExpress.Web.ASPxLabel lblSubject;
        protected global::DevExpress.Web.ASPxTextBox txtSubject;
        protected global::DevExpress.Web.ASPxLabel lblMessage;
        protected global::System.Web.UI.WebControls.TextBox txtMessage;
        protected global::DevExpress.Web.ASPxButton btnSend;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupMenu popViewDelete;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
