namespace EvlaVia
{
    public partial class AddADUsers
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLoadingPanel lpProperty;
        protected global::DevExpress.Web.ASPxGlobalEvents ASPxGlobalEvents1;
        protected global::System.Web.UI.UpdatePanel upADUser;
        protected global::System.Web.UI.WebControls.HiddenField hdnResult;
        protected global::System.Web.UI.WebControls.HiddenField hdnSelectedOU;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxButtonEdit btnBrowseOUs;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxButtonEdit btnSearchMain_new1;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxGridView gvUsers;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected global::DevExpress.Web.ASPxCheckBoxList clbxGroup;
        protected global::DevExpress.Web.ASPxCheckBox chkReadOnly;
        protected global::DevExpress.Web.ASPxCheckBox chkAllowWeb;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel3;
        protected global::DevExpress.Web.ASPxMenu mnuDefaultSecurity;
        protected global::DevExpress.Web.ASPxLabel lblCount;
        protected global::DevExpress.Web.ASPxLabel lblUserCount;
        protected global::DevExpress.Web.ASPxButton btnAdd;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindow;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl4;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
