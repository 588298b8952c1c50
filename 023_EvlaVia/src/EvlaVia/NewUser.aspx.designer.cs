namespace EvlaVia
{
    public partial class NewUser
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdateTab;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxMenu mnuUserOptions;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxLabel lblAuth;
        protected global::DevExpress.Web.ASPxComboBox cmbAuth;
        protected global::DevExpress.Web.ASPxButton btnLicenseType;
        protected global::DevExpress.Web.ASPxLabel lblUserName;
        protected global::DevExpress.Web.ASPxTextBox txtUser;
        protected global::DevExpress.Web.ASPxHyperLink lnkADUses;
        protected global::DevExpress.Web.ASPxLabel lblPswd;
        protected global::DevExpress.Web.ASPxTextBox txtPswd;
        protected global::DevExpress.Web.ASPxButton btnChangePswd;
        protected global::DevExpress.Web.ASPxLabel lblConPswd;
        protected global::DevExpress.Web.ASPxTextBox txtConPswd;
        protected global::DevExpress.Web.ASPxLabel lblFullName;
        protected global::DevExpress.Web.ASPxTextBox txtFullName;
        protected global::DevExpress.Web.ASPxLabel lblEmail;
        protected global::DevExpress.Web.ASPxTextBox txtEmail;
        protected global::DevExpress.Web.ASPxLabel lblEmaildesc;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::System.Web.UI.UpdatePanel UpdatePanel3;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel3;
        protected global::DevExpress.Web.ASPxCheckBox chkOverride;
        protected global::DevExpress.Web.ASPxLabel lblOverUser;
        protected global::DevExpress.Web.ASPxComboBox cmbOverUser;
        protected global::DevExpress.Web.ASPxLabel lblNote;
        protected global::DevExpress.Web.ASPxLabel lblNoteDesc;
        protected global::System.Web.UI.UpdatePanel UpdatePanel2;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel4;
        protected global::DevExpress.Web.ASPxCheckBoxList clbxGroups;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel5;
        protected global::DevExpress.Web.ASPxMenu mnuDefaultSecurity;
        protected global::DevExpress.Web.ASPxButton btnReset;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowChangePWd;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
