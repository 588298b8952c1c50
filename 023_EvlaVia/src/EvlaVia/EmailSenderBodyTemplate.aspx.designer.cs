namespace EvlaVia
{
    public partial class EmailSenderBodyTemplate
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbDynamicFields;
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor HTMLMessage;
        protected global::DevExpress.Web.ASPxButton btnSave;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
