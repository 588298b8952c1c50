namespace EvlaVia
{
    public partial class TaskMembers
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.UpdatePanel UPNotes;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;

        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;

        protected global::System.Web.UI.WebControls.ListBox LstUsers;

        protected global::DevExpress.Web.ASPxButton BtnAddUser;

        protected global::DevExpress.Web.ASPxButton BtnRemoveUser;

        protected global::System.Web.UI.WebControls.ListBox LstSelectedUsers;

        protected global::DevExpress.Web.ASPxButton BtnOK;

        protected global::DevExpress.Web.ASPxButton BtnCancel;
    }
}
