namespace EvlaVia
{
    public partial class PropFlnmMapping
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        protected DevExpress.Web.ASPxLabel ASPxLabel1;
        protected DevExpress.Web.ASPxMenu ASPxMenu1;
        protected DevExpress.Web.ASPxLabel ASPxLabel6;
        protected DevExpress.Web.ASPxLabel ASPxLabel7;
        protected System.Web.UI.UpdatePanel UpdatePanel1;
        protected DevExpress.Web.ASPxHiddenField hdnBaseLoc;
        protected DevExpress.Web.ASPxButtonEdit btnBaseLocation;
        protected DevExpress.Web.ASPxLabel ASPxLabel8;
        protected DevExpress.Web.ASPxTextBox txtDynLocation;
        protected DevExpress.Web.ASPxLabel ASPxLabel2;
        protected DevExpress.Web.ASPxCheckBox chkFlnm;
        protected DevExpress.Web.ASPxMemo memoflnm;
        protected DevExpress.Web.ASPxLabel ASPxLabel5;
        protected DevExpress.Web.ASPxLabel ASPxLabel3;
        protected DevExpress.Web.ASPxCheckBox chkFlds;
        protected DevExpress.Web.ASPxMemo memofldesc;
        protected DevExpress.Web.ASPxLabel ASPxLabel4;
        protected DevExpress.Web.ASPxCheckBox chkdocnotes;
        protected DevExpress.Web.ASPxMemo memoDocNotes;
        protected DevExpress.Web.ASPxButton btnCancel;
        protected DevExpress.Web.ASPxButton btnSave;
        protected DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
