namespace EvlaVia {
    
    
    public partial class Temp {
        
        /// <summary>
        /// form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// myuc control.
        /// </summary>
        protected global::EvlaVia.UC1 myuc;
        
        /// <summary>
        /// testuc control.
        /// </summary>
        protected global::EvlaVia.UCAttachment testuc;
        
        /// <summary>
        /// WinDocBrowser control.
        /// </summary>
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        
        /// <summary>
        /// PopupControlContentControl5 control.
        /// </summary>
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
