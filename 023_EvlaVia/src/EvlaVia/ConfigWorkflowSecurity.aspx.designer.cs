namespace EvlaVia {

    public partial class ConfigSecurity
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel rdPnlCondigSecurity;
        protected global::System.Web.UI.UpdatePanel UPConfigSecurity;
        protected global::DevExpress.Web.ASPxGridView gdRight;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::DevExpress.Web.ASPxButton btnEdit;
        protected global::DevExpress.Web.ASPxButton btnRemove;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl2;
    }
}
