namespace EvlaVia
{
    public partial class Option
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdateTab;
        protected global::DevExpress.Web.ASPxPanel pnlOptionMain;
        protected global::DevExpress.Web.ASPxPanel pnlMenu;
        protected global::DevExpress.Web.ASPxListBox lstOptions;
        protected global::DevExpress.Web.ASPxPanel pnlTitle;
        protected global::DevExpress.Web.ASPxImage imgTitle;
        protected global::DevExpress.Web.ASPxLabel lblTitle;
        protected global::DevExpress.Web.ASPxPageControl pgctrlOption;
        protected global::DevExpress.Web.ASPxCheckBox chkLogOut;
        protected global::DevExpress.Web.ASPxSpinEdit spnLogout;
        protected global::DevExpress.Web.ASPxCheckBox chkShowTasInNewkWindow;
        protected global::DevExpress.Web.ASPxCheckBox chkShowDocViewer;
        protected global::DevExpress.Web.ASPxCheckBox chkShowProfile;
        protected global::DevExpress.Web.ASPxLabel lblTitleAuthentication;
        protected global::DevExpress.Web.ASPxLabel lblAuthenticationVal;
        protected global::DevExpress.Web.ASPxLabel lblUserTitle;
        protected global::DevExpress.Web.ASPxLabel lblUserVal;
        protected global::DevExpress.Web.ASPxLabel lblPassword;
        protected global::DevExpress.Web.ASPxTextBox txtPassword;
        protected global::DevExpress.Web.ASPxButton btnChangePassword;
        protected global::DevExpress.Web.ASPxLabel lbl2FACaption;
        protected global::DevExpress.Web.ASPxLabel lbl2FA_Status;
        protected global::DevExpress.Web.ASPxButton btn2FA_Manage;
        protected global::DevExpress.Web.ASPxLabel lblFullName;
        protected global::DevExpress.Web.ASPxTextBox txtFullName;
        protected global::DevExpress.Web.ASPxLabel lblEmail;
        protected global::DevExpress.Web.ASPxTextBox txtEmail;
        protected global::DevExpress.Web.ASPxLabel lblremark;
        protected global::DevExpress.Web.ASPxLabel lblDescription;
        protected global::DevExpress.Web.ASPxTextBox txtDescription;
        protected global::DevExpress.Web.ASPxGridView gvShare;
        protected global::DevExpress.Web.ASPxButton btnEdit;
        protected global::DevExpress.Web.ASPxButton btnDelete;
        protected global::DevExpress.Web.ASPxLabel lblLocation;
        protected global::DevExpress.Web.ASPxTextBox txtChkLocation;
        protected global::System.Web.UI.HtmlControls.HtmlImage img;
        protected global::DevExpress.Web.ASPxLabel lblExample;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxCheckBox chkOpenFile;
        protected global::DevExpress.Web.ASPxButton btnClose;
        protected global::DevExpress.Web.ASPxButton btnOk;
        protected global::System.Web.UI.WebControls.HiddenField hdnIdleTime;
        protected global::System.Web.UI.WebControls.HiddenField hdnopentaskinnewpage;
        protected global::System.Web.UI.WebControls.HiddenField hdnshowdocviewer;
        protected global::System.Web.UI.WebControls.HiddenField hdnshowprofile;
        protected global::DevExpress.Web.ASPxButton btnCopy;
        protected global::System.Web.UI.WebControls.TextBox hdnShareLink;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowChangePWd;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
