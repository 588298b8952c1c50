namespace EvlaVia.eForms
    {
    public partial class ReportView
        {
        protected global::DevExpress.Web.ASPxGridViewExporter exporter;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idDivReportData;
        protected global::System.Web.UI.UpdatePanel upPnlAutoFilter;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblRptName;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblRptDescription;
        protected global::DevExpress.Web.ASPxMenu mnuExporter;
        protected global::System.Web.UI.HtmlControls.HtmlSelect cmbAutoFilter;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxGridView grdReportData;
        }
    }
