namespace EvlaVia
{
	public partial class WF_WorkFlowHistory
	{
		protected global::System.Web.UI.HtmlControls.HtmlForm form1;
		protected global::System.Web.UI.ScriptManager ScriptManager1;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
		protected global::DevExpress.Web.ASPxLabel lblFileName;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
		protected global::DevExpress.Web.ASPxComboBox cmbWF;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel4;
		protected global::DevExpress.Web.ASPxLabel lblStatus;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel6;
		protected global::DevExpress.Web.ASPxLabel lblInitiatedBy;
		protected global::DevExpress.Web.ASPxLabel lblEndDtCap;
		protected global::DevExpress.Web.ASPxLabel lblEndDt;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel10;
		protected global::DevExpress.Web.ASPxLabel lblStartDt;
		protected global::DevExpress.Web.ASPxLabel lblEndByCap;
		protected global::DevExpress.Web.ASPxLabel lblEndBy;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel14;
		protected global::DevExpress.Web.ASPxLabel lblInitialComments;
		protected global::DevExpress.Web.ASPxLabel lblEndCommentsCap;
		protected global::DevExpress.Web.ASPxLabel lblEndComments;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
		protected global::DevExpress.Web.ASPxLabel lblManagers;
		protected global::DevExpress.Web.ASPxLabel ASPxLabel7;
		protected global::DevExpress.Web.ASPxLabel lblWatchers;
		protected global::System.Web.UI.UpdatePanel UPMainTabs;
		protected global::DevExpress.Web.ASPxGridView Master_gvWFhistory;
		protected global::DevExpress.Web.ASPxHiddenField hdnLableValue;
		protected global::DevExpress.Web.ASPxGridViewExporter exporter;
		protected global::DevExpress.Web.ASPxMenu mnuExporter;
		protected global::DevExpress.Web.ASPxButton btnOK;
		protected global::DevExpress.Web.ASPxCallbackPanel cbPnlMenu;
		protected global::DevExpress.Web.ASPxPopupMenu MnuGrid;
	}
}
