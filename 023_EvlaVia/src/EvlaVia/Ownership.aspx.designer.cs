namespace EvlaVia
{
    public partial class Ownership
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel pnlMain;
        protected global::System.Web.UI.UpdatePanel UPMain;
        protected global::DevExpress.Web.ASPxCheckBox chkOwnerShip;
        protected global::DevExpress.Web.ASPxLabel lblUser;
        protected global::DevExpress.Web.ASPxComboBox cmbUser;
        protected global::DevExpress.Web.ASPxCheckBox chkSubFolder;
        protected global::DevExpress.Web.ASPxPanel pnlNote;
        protected global::DevExpress.Web.ASPxLabel lblNote;
        protected global::DevExpress.Web.ASPxLabel lblText;
        protected global::DevExpress.Web.ASPxPanel ASPxPanel1;
        protected global::DevExpress.Web.ASPxLabel lblNote1;
        protected global::DevExpress.Web.ASPxLabel lblText1;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOk;
    }
}
