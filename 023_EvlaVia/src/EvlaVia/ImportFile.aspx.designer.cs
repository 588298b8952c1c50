namespace EvlaVia
{
    public partial class ImportFile
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.WebControls.HiddenField TxtFilesAttached;

        protected global::System.Web.UI.UpdatePanel UPProperties;

        protected global::DevExpress.Web.ASPxLabel lblProfile;

        protected global::DevExpress.Web.ASPxComboBox DDLProfiles;

        protected global::DevExpress.Web.ASPxRoundPanel RndpnlGrid;

        protected global::System.Web.UI.WebControls.GridView GrdProfileProps;

        protected global::DevExpress.Web.ASPxLabel lblSection;

        protected global::DevExpress.Web.ASPxComboBox DDLSection;

        protected global::DevExpress.Web.ASPxLabel lblDescription;

        protected global::DevExpress.Web.ASPxTextBox TxtDescription;

        protected global::DevExpress.Web.ASPxButton btnApplytoAll;

        protected global::DevExpress.Web.ASPxButton BtnImport;

        protected global::DevExpress.Web.ASPxButton btnCancel;

        protected global::DevExpress.Web.ASPxRoundPanel RndpnlFilelist;

        protected global::System.Web.UI.UpdatePanel UPFiles;

        protected global::DevExpress.Web.ASPxGridView GrdAttachments;

        protected ModalUpdateProgress ModalUpdateProgress1;

        protected global::DevExpress.Web.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
