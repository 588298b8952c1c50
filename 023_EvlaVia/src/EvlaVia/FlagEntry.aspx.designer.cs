namespace EvlaVia
{
    public partial class FlagEntry
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPFlagMain;
        protected global::DevExpress.Web.ASPxRoundPanel rdDocStatus;
        protected global::DevExpress.Web.ASPxLabel lblStatusName;
        protected global::DevExpress.Web.ASPxTextBox txtStatusName;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::DevExpress.Web.ASPxLabel lblFlag;
        protected global::DevExpress.Web.ASPxComboBox cmbFlag;
        protected global::DevExpress.Web.ASPxLabel lblMaintainVersion;
        protected global::DevExpress.Web.ASPxCheckBox chkMaintanVersion;
        protected global::DevExpress.Web.ASPxRoundPanel rdDocChanges;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxCheckBox chkDocSecurity;
        protected global::DevExpress.Web.ASPxRadioButtonList rdSecurity;
        protected global::DevExpress.Web.ASPxButton btnConfigure;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxCheckBox chkDocOwnerShip;
        protected global::DevExpress.Web.ASPxComboBox cmbDocOwnership;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxButton btnCencel;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl2;
        protected global::System.Web.UI.WebControls.HiddenField hdnSecurityTemplateID;
    }
}
