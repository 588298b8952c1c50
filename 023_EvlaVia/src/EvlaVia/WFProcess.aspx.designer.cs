namespace EvlaVia
{


    public partial class WFProcess
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxGlobalEvents.ASPxGlobalEvents ASPxGlobalEvents1;
        protected global::System.Web.UI.WebControls.HiddenField hdnWFInstanceID;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.WebControls.HiddenField TxtFilesAttached;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblDoc;
        protected global::System.Web.UI.UpdatePanel UpdDocs;
        protected UCAttachment DocsAttachement;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblParti;
        protected global::System.Web.UI.UpdatePanel UpdParti;
        protected UCAttachment PartiAttachment;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblInstruction;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel dtDueDate;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblDue;
        protected global::DevExpress.Web.ASPxEditors.ASPxMemo txtInst;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblComment;
        protected global::DevExpress.Web.ASPxGridView.ASPxGridView gvNotes;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblRefDocs;
        protected global::System.Web.UI.UpdatePanel UpdRef;
        protected UCAttachment RefDocsAttachement;
        protected global::DevExpress.Web.ASPxEditors.ASPxCheckBox chkDelegate;
        protected global::DevExpress.Web.ASPxEditors.ASPxComboBox drpUser;
        protected global::System.Web.UI.UpdatePanel upNextAction;
        protected global::DevExpress.Web.ASPxRoundPanel.ASPxRoundPanel pnlUserAction;
        protected global::DevExpress.Web.ASPxEditors.ASPxRadioButtonList rdTransition;
        protected global::DevExpress.Web.ASPxEditors.ASPxCheckBox chkTransition;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblTrans;
        protected global::DevExpress.Web.ASPxEditors.ASPxComboBox cmbTransition;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblparticipant;
        protected global::System.Web.UI.UpdatePanel UpdNextParti;
        protected UCAttachment NextStepParti;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblCompletesWF;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblComments;
        protected global::DevExpress.Web.ASPxEditors.ASPxMemo txtComment;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel ASPxLabel1;
        protected global::System.Web.UI.UpdatePanel UpdNextDocs;
        protected UCAttachment NextDocsAttachement;
        protected global::System.Web.UI.WebControls.HiddenField HdnFileIDs;
        protected global::System.Web.UI.WebControls.HiddenField HdnAddedFileNames;
        protected global::System.Web.UI.WebControls.HiddenField HdnRemovedFileNames;
        protected global::DevExpress.Web.ASPxUploadControl.ASPxUploadControl ASPxUploadControl1;
        protected global::System.Web.UI.WebControls.HiddenField hdnPasswordRequired;
        protected global::System.Web.UI.WebControls.HiddenField hdnDigitallySign;
        protected global::System.Web.UI.WebControls.HiddenField hdnblnFoundPDF;
        protected global::DevExpress.Web.ASPxEditors.ASPxCheckBox chkTakeOwnership;
        protected global::DevExpress.Web.ASPxEditors.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxEditors.ASPxButton btnOk;
        protected global::DevExpress.Web.ASPxHiddenField.ASPxHiddenField hdnWFProcess;
        protected global::DevExpress.Web.ASPxPopupControl.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.ASPxPopupControl.PopupControlContentControl PopupControlContentControl5;
        protected global::DevExpress.Web.ASPxCallbackPanel.ASPxCallbackPanel cbPnlMenu;
        protected global::DevExpress.Web.ASPxMenu.ASPxPopupMenu MnuGrid;
        protected global::DevExpress.Web.ASPxPopupControl.ASPxPopupControl ProcessTooltip;
        protected global::DevExpress.Web.ASPxPopupControl.PopupControlContentControl PopupControlContentControl1;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblProcessTooltip;
        protected global::DevExpress.Web.ASPxPopupControl.ASPxPopupControl ASPxPopupControl1;
        protected global::DevExpress.Web.ASPxPopupControl.PopupControlContentControl PopupControlContentControl2;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblUploadedFiles;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblUploadedFileLength;
        protected global::DevExpress.Web.ASPxEditors.ASPxProgressBar ASPxProgressBar2;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblEstimatedTime;
        protected global::DevExpress.Web.ASPxEditors.ASPxLabel lblSpeed;
    }
}
