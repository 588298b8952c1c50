namespace EvlaVia.eForms
{
    public partial class Reports
    {
        protected global::System.Web.UI.UpdatePanel idReport_UpdPanel;
        protected global::System.Web.UI.HtmlControls.HtmlSelect cmbForms;
        protected global::DevExpress.Web.ASPxGridView idGrid_Report;
        protected global::System.Web.UI.UpdatePanel idNewReport_Container;
        protected global::System.Web.UI.HtmlControls.HtmlSelect idFormName;
        protected global::System.Web.UI.WebControls.Localize lcsubmit;
        protected global::System.Web.UI.WebControls.Localize lcCancel;
        protected global::System.Web.UI.UpdatePanel upPnlShareCode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divQRCode;
    }
}
