namespace EvlaVia {
    
    
    public partial class TwoFAConfig {
        
        /// <summary>
        /// form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// btnReconfig control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlButton btnReconfig;
        
        /// <summary>
        /// lblemail1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblemail1;
        
        /// <summary>
        /// btnClose control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlButton btnClose;
    }
}
