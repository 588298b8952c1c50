namespace EvlaVia
{
    public partial class UCAttachment
    {
        protected global::DevExpress.Web.ASPxDataView DVDocs;

        protected global::System.Web.UI.WebControls.HiddenField HdnFileIDs;

        protected global::System.Web.UI.WebControls.HiddenField HdnAddedFileNames;

        protected global::System.Web.UI.WebControls.HiddenField HdnRemovedFileNames;

        protected global::System.Web.UI.WebControls.HiddenField HdnIsTriggeredByUser;

        protected global::System.Web.UI.WebControls.HiddenField HdnShowOnlyInitiator;

        protected global::System.Web.UI.WebControls.HiddenField HdnShowWFUser;

        protected global::DevExpress.Web.ASPxPopupMenu ContextMenuDocs;

        protected global::DevExpress.Web.ASPxHyperLink lnkAddDoc;

        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
