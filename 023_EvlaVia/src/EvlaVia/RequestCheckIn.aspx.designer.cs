namespace EvlaVia {
    public partial class RequestCheckIn {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel upCheckIn;
        protected global::DevExpress.Web.ASPxLabel lbl1;
        protected global::DevExpress.Web.ASPxLabel lblTask;
        protected global::System.Web.UI.WebControls.TextBox txtTask;
        protected global::DevExpress.Web.ASPxLabel lblDocument;
        protected global::DevExpress.Web.ASPxLabel lblDocumentLabel;
        protected global::DevExpress.Web.ASPxLabel lblDueDate;
        protected global::DevExpress.Web.ASPxDateEdit dtDueDate;
        protected global::DevExpress.Web.ASPxLabel lblPriority;
        protected global::DevExpress.Web.ASPxRadioButtonList rdPriority;
        protected global::DevExpress.Web.ASPxButton btnSend;
        protected global::DevExpress.Web.ASPxButton btnCancel;
    }
}
