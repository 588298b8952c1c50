namespace EvlaVia
{
    public partial class ImportFile
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.WebControls.HiddenField TxtFilesAttached;

        protected global::System.Web.UI.UpdatePanel UPProperties;

        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblProfile;

        protected global::DevExpress.Web.ASPxEditors.ASPxComboBox DDLProfiles;

        protected global::DevExpress.Web.ASPxRoundPanel.ASPxRoundPanel RndpnlGrid;

        protected global::System.Web.UI.WebControls.GridView GrdProfileProps;

        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblSection;

        protected global::DevExpress.Web.ASPxEditors.ASPxComboBox DDLSection;

        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblDescription;

        protected global::DevExpress.Web.ASPxEditors.ASPxTextBox TxtDescription;

        protected global::DevExpress.Web.ASPxEditors.ASPxButton btnApplytoAll;

        protected global::DevExpress.Web.ASPxEditors.ASPxButton BtnImport;

        protected global::DevExpress.Web.ASPxEditors.ASPxButton btnCancel;

        protected global::DevExpress.Web.ASPxRoundPanel.ASPxRoundPanel RndpnlFilelist;

        protected global::System.Web.UI.UpdatePanel UPFiles;

        protected global::DevExpress.Web.ASPxGridView.ASPxGridView GrdAttachments;

        protected ModalUpdateProgress ModalUpdateProgress1;

        protected global::DevExpress.Web.ASPxPopupControl.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.ASPxPopupControl.PopupControlContentControl PopupControlContentControl9;
    }
}
