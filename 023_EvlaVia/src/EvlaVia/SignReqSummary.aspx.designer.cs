namespace EvlaVia
{
    public partial class SignReqSummary
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTokenBox tknfilename;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxLabel lblSender;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel4;
        protected global::DevExpress.Web.ASPxLabel lblStatus;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxLabel lblcreated_date;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel8;
        protected global::DevExpress.Web.ASPxCheckBox chkPassword;
        protected global::DevExpress.Web.ASPxTextBox txtpswd;
        protected global::DevExpress.Web.ASPxCheckBox chkExpiry;
        protected global::DevExpress.Web.ASPxDateEdit dtExpiry;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel9;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel5;
        protected global::DevExpress.Web.ASPxLabel lblToken;
        protected global::DevExpress.Web.ASPxGridViewExporter exporter;
        protected global::DevExpress.Web.ASPxGridView gdEventLog;
        protected global::DevExpress.Web.ASPxMenu mnuExporter;
        protected global::DevExpress.Web.ASPxButton btnOK;
    }
}
