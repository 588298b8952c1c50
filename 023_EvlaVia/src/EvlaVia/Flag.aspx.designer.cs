namespace EvlaVia
{
    public partial class Flag
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel rdp1;
        protected global::System.Web.UI.UpdatePanel UPFlagMain;
        protected global::DevExpress.Web.ASPxGridView gdFlag;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::DevExpress.Web.ASPxButton btnEditImage;
        protected global::DevExpress.Web.ASPxButton btnDelete;
        protected global::DevExpress.Web.ASPxButton btnClose;
        protected global::DevExpress.Web.ASPxPanel pnlBottom;
        protected global::System.Web.UI.UpdatePanel flagCombo;
        protected global::DevExpress.Web.ASPxLabel lblName;
        protected global::DevExpress.Web.ASPxTextBox txtName;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbFlag;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::System.Web.UI.WebControls.HiddenField hdnstrRecMode;
        protected global::System.Web.UI.WebControls.HiddenField hideBottomPanel;
    }
}
