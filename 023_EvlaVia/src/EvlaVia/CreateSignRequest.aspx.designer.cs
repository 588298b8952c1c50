namespace EvlaVia
{
    public partial class CreateSignRequest
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxHiddenField hdnfldAddMore;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell tdLeft;
        protected global::System.Web.UI.UpdatePanel UPRecep;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr1;
        protected global::DevExpress.Web.ASPxButton btnFileCount;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr2;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbtemplates;
        protected global::DevExpress.Web.ASPxButton btnDelTemplate;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr4;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr5;
        protected global::DevExpress.Web.ASPxCheckBox chkPswd;
        protected global::DevExpress.Web.ASPxTextBox txtPassword;
        protected global::DevExpress.Web.ASPxCheckBox chkExpiry;
        protected global::DevExpress.Web.ASPxDateEdit DTExpiry;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr6;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxButton btnadd;
        protected global::DevExpress.Web.ASPxButton btndelete;
        protected global::DevExpress.Web.ASPxButton btnup;
        protected global::DevExpress.Web.ASPxButton btndown;
        protected global::DevExpress.Web.ASPxGridView GRDRecep;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel4;
        protected global::DevExpress.Web.ASPxMemo memoMessage;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr3;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel10;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr9;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Div8;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel8;
        protected global::System.Web.UI.UpdatePanel upNotifyUser;
        protected global::EvlaVia.UCAttachment AttachNotifyUser;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell tdRight;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr7;
        protected global::DevExpress.Web.ASPxButton btnAddMore;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow tr8;
        protected global::System.Web.UI.UpdatePanel UPFiles;
        protected global::DevExpress.Web.ASPxGridView GrdAttachments;
        protected global::DevExpress.Web.ASPxButton btnSaveAsTemplate;
        protected global::DevExpress.Web.ASPxButton btnSend;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
