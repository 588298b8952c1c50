namespace EvlaVia
{


    public partial class WFProcess
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxGlobalEvents ASPxGlobalEvents1;
        protected global::System.Web.UI.WebControls.HiddenField hdnWFInstanceID;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.WebControls.HiddenField TxtFilesAttached;
        protected global::DevExpress.Web.ASPxLabel lblDoc;
        protected global::System.Web.UI.UpdatePanel UpdDocs;
        protected UCAttachment DocsAttachement;
        protected global::DevExpress.Web.ASPxLabel lblParti;
        protected global::System.Web.UI.UpdatePanel UpdParti;
        protected UCAttachment PartiAttachment;
        protected global::DevExpress.Web.ASPxLabel lblInstruction;
        protected global::DevExpress.Web.ASPxLabel dtDueDate;
        protected global::DevExpress.Web.ASPxLabel lblDue;
        protected global::DevExpress.Web.ASPxMemo txtInst;
        protected global::DevExpress.Web.ASPxLabel lblComment;
        protected global::DevExpress.Web.ASPxGridView gvNotes;
        protected global::DevExpress.Web.ASPxLabel lblRefDocs;
        protected global::System.Web.UI.UpdatePanel UpdRef;
        protected UCAttachment RefDocsAttachement;
        protected global::DevExpress.Web.ASPxCheckBox chkDelegate;
        protected global::DevExpress.Web.ASPxComboBox drpUser;
        protected global::System.Web.UI.UpdatePanel upNextAction;
        protected global::DevExpress.Web.ASPxRoundPanel pnlUserAction;
        protected global::DevExpress.Web.ASPxRadioButtonList rdTransition;
        protected global::DevExpress.Web.ASPxCheckBox chkTransition;
        protected global::DevExpress.Web.ASPxLabel lblTrans;
        protected global::DevExpress.Web.ASPxComboBox cmbTransition;
        protected global::DevExpress.Web.ASPxLabel lblparticipant;
        protected global::System.Web.UI.UpdatePanel UpdNextParti;
        protected UCAttachment NextStepParti;
        protected global::DevExpress.Web.ASPxLabel lblCompletesWF;
        protected global::DevExpress.Web.ASPxLabel lblComments;
        protected global::DevExpress.Web.ASPxMemo txtComment;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::System.Web.UI.UpdatePanel UpdNextDocs;
        protected UCAttachment NextDocsAttachement;
        protected global::System.Web.UI.WebControls.HiddenField HdnFileIDs;
        protected global::System.Web.UI.WebControls.HiddenField HdnAddedFileNames;
        protected global::System.Web.UI.WebControls.HiddenField HdnRemovedFileNames;
        protected global::DevExpress.Web.ASPxUploadControl ASPxUploadControl1;
        protected global::System.Web.UI.WebControls.HiddenField hdnPasswordRequired;
        protected global::System.Web.UI.WebControls.HiddenField hdnDigitallySign;
        protected global::System.Web.UI.WebControls.HiddenField hdnblnFoundPDF;
        protected global::DevExpress.Web.ASPxCheckBox chkTakeOwnership;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnOk;
        protected global::DevExpress.Web.ASPxHiddenField hdnWFProcess;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
        protected global::DevExpress.Web.ASPxCallbackPanel cbPnlMenu;
        protected global::DevExpress.Web.ASPxPopupMenu MnuGrid;
        protected global::DevExpress.Web.ASPxPopupControl ProcessTooltip;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
        protected global::DevExpress.Web.ASPxLabel lblProcessTooltip;
        protected global::DevExpress.Web.ASPxPopupControl ASPxPopupControl1;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl2;
        protected global::DevExpress.Web.ASPxLabel lblUploadedFiles;
        protected global::DevExpress.Web.ASPxLabel lblUploadedFileLength;
        protected global::DevExpress.Web.ASPxProgressBar ASPxProgressBar2;
        protected global::DevExpress.Web.ASPxLabel lblEstimatedTime;
        protected global::DevExpress.Web.ASPxLabel lblSpeed;
    }
}
