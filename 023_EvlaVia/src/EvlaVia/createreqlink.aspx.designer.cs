namespace EvlaVia
{
    public partial class CreateRequestLink
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel lblEmail;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.WebControls.HiddenField hdnTokenID;
        protected global::System.Web.UI.WebControls.HiddenField hdnAlloweditNotify;
        protected global::System.Web.UI.WebControls.HiddenField hdnMaxFileSize;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel7;
        protected global::DevExpress.Web.ASPxButtonEdit btnLocation;
        protected global::System.Web.UI.WebControls.HiddenField HDNFFID;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr2;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtTokenID;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr3;
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr4;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr5;
        protected global::DevExpress.Web.ASPxCheckBox chkReqRecInfo;
        protected global::DevExpress.Web.ASPxCheckBox chkPassword;
        protected global::DevExpress.Web.ASPxTextBox txtPassword;
        protected global::DevExpress.Web.ASPxTextBox txtPasswordShow;
        protected global::DevExpress.Web.ASPxCheckBox chkExpiry;
        protected global::DevExpress.Web.ASPxDateEdit dtExpiry;
        protected global::DevExpress.Web.ASPxCheckBox chkMaxFileSize;
        protected global::DevExpress.Web.ASPxTextBox txtMaxFileSize;
        protected global::DevExpress.Web.ASPxLabel lblMB;
        protected global::DevExpress.Web.ASPxCheckBox chkAllowExt;
        protected global::DevExpress.Web.ASPxTextBox txtAllowExt;
        protected global::DevExpress.Web.ASPxCheckBox chkMaxFileCount;
        protected global::DevExpress.Web.ASPxTextBox txtMaxFileCount;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr6;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel11;
        protected global::DevExpress.Web.ASPxTextBox txtTitle;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr7;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel10;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr8;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Div8;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel8;
        protected global::System.Web.UI.UpdatePanel upNotifyUser;
        protected global::EvlaVia.UCAttachment AttachNotifyUser;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr9;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel4;
        protected global::DevExpress.Web.ASPxTextBox txtemail;
        protected global::DevExpress.Web.ASPxTokenBox tknEmail;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel5;
        protected global::DevExpress.Web.ASPxTextBox txtSubject;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel6;
        protected global::DevExpress.Web.ASPxMemo txtMessage;
        protected global::System.Web.UI.UpdatePanel UPFiles;
        protected global::DevExpress.Web.ASPxButton btnShare;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
