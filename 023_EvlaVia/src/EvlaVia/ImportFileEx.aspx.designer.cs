namespace EvlaVia
{
    public partial class ImportFileEx
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.WebControls.HiddenField TxtFilesAttached;
        protected global::DevExpress.Web.ASPxUploadControl ASPxUploadControl1;
        protected global::DevExpress.Web.ASPxLabel lblMaxFileSize;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trFilingMode;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel4;
        protected global::DevExpress.Web.ASPxRadioButtonList RdgFilingMode;
        protected global::DevExpress.Web.ASPxLabel lblProfile;
        protected global::DevExpress.Web.ASPxComboBox DDLProfiles;
        protected global::System.Web.UI.WebControls.HiddenField ExternalProfile;
        protected global::DevExpress.Web.ASPxHiddenField hfPropDS;
        protected global::DevExpress.Web.ASPxRoundPanel RndpnlGrid;
        protected global::System.Web.UI.WebControls.GridView GrdProfileProps;
        protected global::DevExpress.Web.ASPxLabel lblFileName;
        protected global::DevExpress.Web.ASPxTextBox TxtFileName;
        protected global::DevExpress.Web.ASPxLabel lblDescription;
        protected global::DevExpress.Web.ASPxTextBox TxtDescription;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox txtNotes;
        protected global::DevExpress.Web.ASPxLabel lblSection;
        protected global::DevExpress.Web.ASPxComboBox DDLSection;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxComboBox cmbFlag;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxComboBox DDLWF;
        protected global::DevExpress.Web.ASPxButton btnApplytoAll;
        protected global::DevExpress.Web.ASPxButton BtnImport;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::System.Web.UI.UpdatePanel UPFiles;
        protected global::DevExpress.Web.ASPxGridView GrdAttachments;
        protected ModalUpdateProgress ModalUpdateProgress1;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
        protected global::DevExpress.Web.ASPxPopupControl ASPxPopupControl1;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
        protected global::DevExpress.Web.ASPxLabel lblUploadedFiles;
        protected global::DevExpress.Web.ASPxLabel lblUploadedFileLength;
        protected global::DevExpress.Web.ASPxProgressBar ASPxProgressBar2;
        protected global::DevExpress.Web.ASPxLabel lblEstimatedTime;
        protected global::DevExpress.Web.ASPxLabel lblSpeed;
        protected global::DevExpress.Web.ASPxPopupControl PopupAddStaticValue;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl19;
    }
}
