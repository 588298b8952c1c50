namespace EvlaVia
{
    public partial class AddSecurity
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.HiddenField hdnOwnerRight;
        protected global::System.Web.UI.WebControls.HiddenField hdnIsReadOnly;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxPageControl pageNewSecurity;
        protected global::DevExpress.Web.ASPxListBox lbUser;
        protected global::DevExpress.Web.ASPxListBox lbGroups;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxRoundPanel rndpnlCustomControl;
        protected global::DevExpress.Web.ASPxMenu mnuRights;
        protected global::System.Web.UI.WebControls.HiddenField hdnUDID;
        protected global::DevExpress.Web.ASPxMenu mnuOther;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::System.Web.UI.WebControls.HiddenField HiddenField1;
    }
}
