namespace EvlaVia
{
    public partial class EmailSenderJobList
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxPanel pnlMenu;
        protected global::DevExpress.Web.ASPxListBox lstUG;
        protected global::DevExpress.Web.ASPxPanel pnlTitle;
        protected global::DevExpress.Web.ASPxImage imgTitle;
        protected global::DevExpress.Web.ASPxLabel lblTitle;
        protected global::DevExpress.Web.ASPxMenu mnuExporter;
        protected global::DevExpress.Web.ASPxPageControl pgCtrlUG;
        protected global::DevExpress.Web.ASPxGridView ASPxGVProfile;
        protected global::DevExpress.Web.ASPxButton ASPxButton7;
        protected global::DevExpress.Web.ASPxButton ASPxButton8;
        protected global::DevExpress.Web.ASPxButton ASPxButton9;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxDateEdit dtval;
        protected global::DevExpress.Web.ASPxButton btnEmailLogs;
        protected global::System.Web.UI.UpdatePanel upEmailLog;
        protected global::DevExpress.Web.ASPxGridView gvEmailLog;
        protected global::System.Web.UI.UpdatePanel upChildPanel;
        protected global::DevExpress.Web.ASPxPageControl ASPxPageControl1;
        protected global::DevExpress.Web.ASPxLabel lblAttachments;
        protected global::DevExpress.Web.ASPxTextBox txtAttachments;
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor HTMLMessage;
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor ErrorMessage;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
