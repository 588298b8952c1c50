namespace EvlaVia
{
    public partial class wfActionReport
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLabel lblDocuments;
        protected global::DevExpress.Web.ASPxLabel lblFileName;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxComboBox cmbWF;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbStep;
        protected global::DevExpress.Web.ASPxButton btnExport;
        protected global::DevExpress.XtraCharts.Web.WebChartControl WebChartControl1;
        protected global::DevExpress.Web.ASPxGridView datagridview;
        protected global::DevExpress.Web.ASPxGridViewExporter ASPxGridViewExporter1;
    }
}
