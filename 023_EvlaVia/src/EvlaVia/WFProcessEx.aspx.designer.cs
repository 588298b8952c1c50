namespace EvlaVia
{
    public partial class WFProcessEx
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.WebControls.HiddenField hdnWFInstanceID;
        protected global::System.Web.UI.WebControls.HiddenField hdnTreeFocusedNodeTag;
        protected global::System.Web.UI.UpdatePanel UpMain;
        protected global::DevExpress.Web.ASPxLabel lblParti;
        protected global::System.Web.UI.UpdatePanel UpdParti;
        protected global::EvlaVia.UCAttachment PartiAttachment;
        protected global::DevExpress.Web.ASPxLabel lblDue;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::DevExpress.Web.ASPxDateEdit dtDueDate;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trDocs;
        protected global::DevExpress.Web.ASPxLabel lblDoc;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell tddoc;
        protected global::System.Web.UI.UpdatePanel UpdDocs;
        protected global::EvlaVia.UCAttachment DocsAttachement;
        protected global::DevExpress.Web.ASPxLabel lblRefDocs;
        protected global::System.Web.UI.UpdatePanel UpdAttachment;
        protected global::EvlaVia.UCAttachment AttachDocsAttachement;
        protected global::DevExpress.Web.ASPxLabel lblComment;
        protected global::DevExpress.Web.ASPxHyperLink lnkComment;
        protected global::DevExpress.Web.ASPxMemo txtUserComments;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trButtons;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell tdActions;
        protected global::System.Web.UI.WebControls.PlaceHolder PlaceHolder1;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trDropdown;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbTransition;
        protected global::DevExpress.Web.ASPxButton btnDropdownOk;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
    }
}
