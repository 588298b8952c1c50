namespace EvlaVia
{
    public partial class AuditTrail
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::DevExpress.Web.ASPxRoundPanel rpnlAuditTrail;

        protected global::System.Web.UI.HtmlControls.HtmlTable tblCriteria;

        protected global::DevExpress.Web.ASPxCheckBox chkDate;

        protected global::DevExpress.Web.ASPxLabel lblfromdate;

        protected global::DevExpress.Web.ASPxDateEdit dtFromDate;

        protected global::DevExpress.Web.ASPxLabel lbltodate;

        protected global::DevExpress.Web.ASPxDateEdit dtToDate;

        protected global::DevExpress.Web.ASPxLabel lblUserName;

        protected global::DevExpress.Web.ASPxDropDownEdit chkUser;

        protected global::DevExpress.Web.ASPxLabel lblEvent;

        protected global::DevExpress.Web.ASPxDropDownEdit chklstEvent;

        protected global::DevExpress.Web.ASPxLabel lblLocation;

        protected global::DevExpress.Web.ASPxButtonEdit btnLocation;

        protected global::System.Web.UI.WebControls.HiddenField HDNMODE;

        protected global::System.Web.UI.WebControls.HiddenField HDNFFID;

        protected global::DevExpress.Web.ASPxButton btnShowAuditTrail;

        protected global::DevExpress.Web.ASPxGridViewExporter exporter;

        protected global::DevExpress.Web.ASPxRoundPanel rpnlGrdEvent;

        protected global::DevExpress.Web.PanelContent pnlGridContent;

        protected global::DevExpress.Web.ASPxGridView gvEvent;

        protected global::DevExpress.Web.ASPxMenu mnuExporter;

        protected global::DevExpress.Web.ASPxButton btnClose;

        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
