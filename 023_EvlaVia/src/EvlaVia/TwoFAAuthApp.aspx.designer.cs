namespace EvlaVia {
    
    
    public partial class TwoFAAuthApp {
        
        /// <summary>
        /// ScriptManager1 control.
        /// </summary>
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        
        /// <summary>
        /// Maindiv control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Maindiv;
        
        /// <summary>
        /// TwoFA_Title control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl TwoFA_Title;
        
        /// <summary>
        /// ImgQRPic control.
        /// </summary>
        protected global::DevExpress.Web.ASPxBinaryImage ImgQRPic;
        
        /// <summary>
        /// lblSecretCode1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputText lblSecretCode1;
        
        /// <summary>
        /// UPTwoFA control.
        /// </summary>
        protected global::System.Web.UI.UpdatePanel UPTwoFA;
        
        /// <summary>
        /// btnSave1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlButton btnSave1;
    }
}
