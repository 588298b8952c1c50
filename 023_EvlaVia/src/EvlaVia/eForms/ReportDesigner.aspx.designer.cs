namespace EvlaVia.eForms
{
    public partial class ReportDesigner
    {
        protected global::System.Web.UI.WebControls.Localize Localize1;
        protected global::System.Web.UI.WebControls.Localize Localize2;
        protected global::System.Web.UI.WebControls.Localize Localize3;
        protected global::System.Web.UI.WebControls.Localize Localize4;
        protected global::System.Web.UI.WebControls.Localize Localize8;
        protected global::System.Web.UI.WebControls.Localize Localize7;
        protected global::System.Web.UI.WebControls.Localize Localize11;
        protected global::System.Web.UI.HtmlControls.HtmlInputText idGenRpt_Name;
        protected global::System.Web.UI.WebControls.Localize Localize12;
        protected global::System.Web.UI.HtmlControls.HtmlTextArea idGenRptDesc;
        protected global::System.Web.UI.UpdatePanel idGenPanel_Save;
        protected global::System.Web.UI.WebControls.Localize Localize23;
        protected global::System.Web.UI.WebControls.Localize Localize24;
        protected global::System.Web.UI.WebControls.Localize Localize5;
        protected global::System.Web.UI.WebControls.Localize Localize6;
        protected global::System.Web.UI.UpdatePanel pnlgrdReport;
        protected global::DevExpress.Web.ASPxGridView grdReportColumns;
        protected global::System.Web.UI.WebControls.Localize Localize9;
        protected global::System.Web.UI.WebControls.Localize Localize10;
        protected global::System.Web.UI.WebControls.Localize Localize92;
        protected global::System.Web.UI.WebControls.Localize Localize183;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idRulesDIV;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idCustomFilter;
        protected global::System.Web.UI.UpdatePanel pnlAutoFilters;
        protected global::DevExpress.Web.ASPxGridView idGridAutoFilter;
        protected global::System.Web.UI.UpdatePanel idUpFieldsRules;
        protected global::System.Web.UI.WebControls.Localize Localize180;
        protected global::System.Web.UI.WebControls.Localize Localize95;
        protected global::System.Web.UI.UpdatePanel upPnlShare;
        protected global::System.Web.UI.WebControls.Localize Localize82;
        protected global::System.Web.UI.WebControls.Localize Localize83;
        protected global::System.Web.UI.WebControls.Localize Localize84;
        protected global::System.Web.UI.WebControls.Localize Localize85;
        protected global::System.Web.UI.WebControls.Localize Localize86;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divQRCode;
        protected global::System.Web.UI.WebControls.Localize Localize87;
    }
}
