namespace EvlaVia
{
    public partial class AddMask
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxLabel lblMasktype;
        protected global::DevExpress.Web.ASPxComboBox cmbMask;
        protected global::DevExpress.Web.ASPxLabel lblMasks;
        protected global::DevExpress.Web.ASPxButton btnAddMask;
        protected global::DevExpress.Web.ASPxButton btnEditMask;
        protected global::DevExpress.Web.ASPxButton btnDelMask;
        protected global::DevExpress.Web.ASPxListBox lstMask;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtMaskVal;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
