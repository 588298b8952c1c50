namespace EvlaVia {
    
    
    public partial class TwoFASetupMsg {
        
        /// <summary>
        /// form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// ASPxLabel2 control.
        /// </summary>
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
    }
}
