namespace EvlaVia
{
    public partial class FindDuplicates
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager Scriptmanager1;
        protected global::System.Web.UI.UpdatePanel upFindDuplicate;
        protected global::DevExpress.Web.ASPxGridViewExporter exporter;
        protected global::DevExpress.Web.ASPxRoundPanel rdPnl;
        protected global::DevExpress.Web.ASPxLabel lblLocation;
        protected global::DevExpress.Web.ASPxButtonEdit btnLocation;
        protected global::DevExpress.Web.ASPxLabel lblDuplicateBy;
        protected global::DevExpress.Web.ASPxRadioButtonList rbtnDuplicateBy;
        protected global::DevExpress.Web.ASPxButton btnFind;
        protected global::DevExpress.Web.ASPxGridView grdDuplicateFiles;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxMenu mnuExporter;
        protected global::DevExpress.Web.ASPxButton btnClose;
        protected global::DevExpress.Web.ASPxPopupMenu popViewDelete;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
