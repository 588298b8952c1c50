namespace EvlaVia
{
    public partial class EmailAlertQueue
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxGridViewExporter exporter;
        protected global::DevExpress.Web.ASPxLoadingPanel lpShared;
        protected global::System.Web.UI.UpdatePanel UPMainTabs;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxDateEdit dtDelete;
        protected global::DevExpress.Web.ASPxButton btnDelete;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxMenu mnuExporter;
        protected global::DevExpress.Web.ASPxGridView GrdMain;
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowEmailBody;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl18;
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor heEmail;
    }
}
