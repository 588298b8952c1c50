namespace EvlaVia.Controls {
    
    
    public partial class XLSViewer {
        
        /// <summary>
        /// fullscreenbutton control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlImage fullscreenbutton;
        
        /// <summary>
        /// Spreadsheet control.
        /// </summary>
        protected global::DevExpress.Web.ASPxSpreadsheet.ASPxSpreadsheet Spreadsheet;
    }
}
