namespace EvlaVia
{
    public partial class EditDocument
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxCallbackPanel callbackMain1;
        protected global::System.Web.UI.WebControls.HiddenField hdnFILEID;
        protected global::System.Web.UI.WebControls.HiddenField hdnFILENAME;
        protected global::System.Web.UI.WebControls.HiddenField hdnMODE;
        protected global::System.Web.UI.WebControls.HiddenField hdnResult;
        protected global::DevExpress.Web.ASPxRibbon ExternalRibbonRTF;
        protected global::DevExpress.Web.ASPxRichEdit.ASPxRichEdit rtfViewer;
        protected global::DevExpress.Web.ASPxRibbon ExternalRibbonXLS;
        protected global::DevExpress.Web.ASPxSpreadsheet.ASPxSpreadsheet xlsViewer;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindow;
    }
}
