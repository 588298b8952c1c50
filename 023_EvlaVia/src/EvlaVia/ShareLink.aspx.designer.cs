namespace EvlaVia
{
    public partial class ShareLink
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLoadingPanel lpShared;
        protected global::DevExpress.Web.ASPxGlobalEvents ASPxGlobalEvents1;
        protected global::DevExpress.Web.ASPxHiddenField xlsSize;
        protected global::System.Web.UI.WebControls.HiddenField hdnshowdocviewer;
        protected global::DevExpress.Web.ASPxLabel lblExpire;
        protected global::DevExpress.Web.ASPxCallbackPanel callbackDocNotes;
        protected global::DevExpress.Web.ASPxButton btnDownload;
        protected global::DevExpress.Web.ASPxButton btnPreivew;
        protected global::System.Web.UI.WebControls.Label Label1;
        protected global::DevExpress.Web.ASPxButton btnExpPdf;
        protected global::DevExpress.Web.ASPxButton btnExpXls;
        protected global::DevExpress.Web.ASPxButton btnExpXlsx;
        protected global::DevExpress.Web.ASPxButton btnExpRtf;
        protected global::DevExpress.Web.ASPxButton btnExpCsv;
        protected global::System.Web.UI.UpdatePanel UPMain;
        protected global::DevExpress.Web.ASPxSplitter ASPxSplitter1;
        protected global::DevExpress.Web.ASPxGridView GrdMain;
        protected global::System.Web.UI.WebControls.HiddenField hndFFID;
        protected global::System.Web.UI.WebControls.HiddenField hdnUpdateFFID;
        protected global::System.Web.UI.WebControls.HiddenField hndPassword;
        protected global::DevExpress.Web.ASPxGridViewExporter gvExport;
        protected global::System.Web.UI.UpdatePanel UPMainPreview;
        protected global::DevExpress.Web.ASPxCallbackPanel cbViewer;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        protected global::EvlaVia.Controls.XLSViewer xlsviewer1;
        protected global::EvlaVia.Controls.RTFViewer rtfviewer1;
        protected global::EvlaVia.Controls.GDViewer gdviewer1;
        protected global::EvlaVia.Controls.dvEmailReader dvemailreader1;
        protected global::DevExpress.Web.ASPxPopupControl WinPromptPwd;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindow;
    }
}
