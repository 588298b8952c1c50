namespace EvlaVia
{
    public partial class WFDocsList
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxComboBox cmbWF;
        protected global::DevExpress.Web.ASPxLabel lblDoc;
        protected global::System.Web.UI.UpdatePanel UpdDocs;
        protected global::EvlaVia.UCAttachment DocsAttachement;
        protected global::System.Web.UI.WebControls.HiddenField HdnFileIDs;
        protected global::System.Web.UI.WebControls.HiddenField HdnAddedFileNames;
        protected global::System.Web.UI.WebControls.HiddenField HdnRemovedFileNames;
        protected global::DevExpress.Web.ASPxLabel lblRefDocs;
        protected global::System.Web.UI.UpdatePanel UpdRef;
        protected global::EvlaVia.UCAttachment RefDocsAttachement;
        protected global::System.Web.UI.UpdatePanel UpGrid;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxGridView grdMain;
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxCallbackPanel cbPnlMenu;
        protected global::DevExpress.Web.ASPxPopupMenu MnuGrid;
    }
}
