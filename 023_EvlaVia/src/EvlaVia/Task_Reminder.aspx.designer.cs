namespace EvlaVia
{
    public partial class TaskReminder
    {
        protected global::DevExpress.Web.ASPxRoundPanel rndpnlTaskReminder;
        protected global::DevExpress.Web.ASPxLabel lblDueDate;
        protected global::DevExpress.Web.ASPxLabel lblDueDateVal;
        protected global::DevExpress.Web.ASPxLabel lblAssignedTo;
        protected global::DevExpress.Web.ASPxLabel lblAssignedtoVal;
        protected global::DevExpress.Web.ASPxImage imgReminder;
        protected global::DevExpress.Web.ASPxMemo memoReminder;
        protected global::DevExpress.Web.ASPxRadioButton optMarkDone;
        protected global::DevExpress.Web.ASPxRadioButton optRemindMe;
        protected global::DevExpress.Web.ASPxComboBox cmbRemindMe;
        protected global::DevExpress.Web.ASPxButton btnEdit;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::System.Web.UI.WebControls.HiddenField hdnTaskID;
        protected global::System.Web.UI.WebControls.HiddenField hdnMemberid;
        protected global::System.Web.UI.WebControls.HiddenField hdnSelectedIndex;
    }
}
