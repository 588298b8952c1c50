namespace EvlaVia
{
    public partial class NewGroup
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager NGScriptManager;

        protected global::System.Web.UI.WebControls.HiddenField hdnOwnerRight;

        protected global::System.Web.UI.WebControls.HiddenField hdnIsReadOnly;

        protected global::DevExpress.Web.ASPxLabel lblName;

        protected global::DevExpress.Web.ASPxTextBox txtName;

        protected global::DevExpress.Web.ASPxLabel lblDesc;

        protected global::DevExpress.Web.ASPxTextBox txtDesc;

        protected global::System.Web.UI.UpdatePanel UpdatePanel2;

        protected global::DevExpress.Web.ASPxMenu mnuReadOnly;

        protected global::System.Web.UI.UpdatePanel UpdatePanel3;

        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;

        protected global::DevExpress.Web.ASPxCheckBoxList ClbxUser;

        protected global::System.Web.UI.UpdatePanel UpdatePanel1;

        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel3;

        protected global::DevExpress.Web.ASPxMenu mnuDefaultSecurity;

        protected global::DevExpress.Web.ASPxMenu mnuSecurity;

        protected global::DevExpress.Web.ASPxHyperLink hlApplyUsers;

        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;

        protected global::DevExpress.Web.ASPxMenu mnuRightSecurity;

        protected global::DevExpress.Web.ASPxButton btnSave;

        protected global::DevExpress.Web.ASPxButton btnClose;

        protected global::DevExpress.Web.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
