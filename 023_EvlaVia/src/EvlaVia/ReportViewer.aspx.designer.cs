namespace EvlaVia
{
    public partial class ReportViewer
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::DevExpress.XtraReports.Web.ASPxDocumentViewer ASPxDocumentViewer1;

        protected global::DevExpress.Web.ASPxGridView ASPxGridView_report;

        protected global::DevExpress.Web.ASPxGridViewExporter ASPxGridViewExporter1;
    }
}
