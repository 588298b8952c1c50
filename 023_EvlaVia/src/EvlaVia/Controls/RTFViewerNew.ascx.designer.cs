namespace EvlaVia.Controls {
    
    
    public partial class RTFViewerNew {
        
        /// <summary>
        /// fullscreenbutton control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlImage fullscreenbutton;
        
        /// <summary>
        /// rtfViewer control.
        /// </summary>
        protected global::DevExpress.Web.ASPxRichEdit.ASPxRichEdit rtfViewer;
    }
}
