namespace EvlaVia
{
    public partial class ExternalUsersList
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdateTab;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxLabel lblUser;
        protected global::DevExpress.Web.ASPxTextBox txtUser;
        protected global::DevExpress.Web.ASPxCheckBox chkActive;
        protected global::DevExpress.Web.ASPxLabel lblPswd;
        protected global::DevExpress.Web.ASPxTextBox txtPswd;
        protected global::System.Web.UI.UpdatePanel Uppwd;
        protected global::DevExpress.Web.ASPxButton btnChangePswd;
        protected global::DevExpress.Web.ASPxLabel lblConPswd;
        protected global::DevExpress.Web.ASPxTextBox txtConPswd;
        protected global::DevExpress.Web.ASPxLabel lblFName;
        protected global::DevExpress.Web.ASPxTextBox txtFName;
        protected global::DevExpress.Web.ASPxLabel lblEmail;
        protected global::DevExpress.Web.ASPxTextBox txtEmail;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected global::DevExpress.Web.ASPxLabel lblMsg;
        protected global::DevExpress.Web.ASPxLabel lblOverUser;
        protected global::DevExpress.Web.ASPxComboBox cmbOverride;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::DevExpress.Web.ASPxButton btnRemove;
        protected global::System.Web.UI.UpdatePanel UP_GvList;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel3;
        protected global::DevExpress.Web.ASPxGridView gvList;
        protected global::DevExpress.Web.ASPxButton btnReset;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl4;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowChangePWd;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
