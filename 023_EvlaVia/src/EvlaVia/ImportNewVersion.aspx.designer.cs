namespace EvlaVia
{
    public partial class ImportNewVersion
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxUploadControl UCheckInFile;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxTextBox TxtCheckInVersionNotes;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxButton btnCCancel;
        protected global::DevExpress.Web.ASPxPopupControl UploadProgress;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
        protected global::DevExpress.Web.ASPxProgressBar pbProgressing;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPanel pnlProgressingInfo;
        protected global::DevExpress.Web.PanelContent PanelContent4;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
