namespace EvlaVia
{
    public partial class AddProfile
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxHiddenField hfProfileID;
        protected global::DevExpress.Web.ASPxLabel lblprofname;
        protected global::DevExpress.Web.ASPxTextBox txtprofname;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxButton btnEditIndex;
        protected global::DevExpress.Web.ASPxButton btnNewIndex;
        protected global::DevExpress.Web.ASPxGridView GVAvailIndex;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::DevExpress.Web.ASPxGridView GVAssignIndex;
        protected global::DevExpress.Web.ASPxButton btnUp;
        protected global::DevExpress.Web.ASPxButton btnDown;
        protected global::DevExpress.Web.ASPxButton btnFilenametemplate;
        protected global::DevExpress.Web.ASPxButton btnRemove;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
