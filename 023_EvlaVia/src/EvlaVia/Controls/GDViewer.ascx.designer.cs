namespace EvlaVia.Controls {
    
    
    public partial class GDViewer {
        
        /// <summary>
        /// hdnControlSize control.
        /// </summary>
        protected global::DevExpress.Web.ASPxHiddenField hdnControlSize;
        
        /// <summary>
        /// dvDocument control.
        /// </summary>
        protected global::DevExpress.Web.ASPxDataView dvDocument;
    }
}
