namespace EvlaVia {
    
    
    public partial class TwoFAVerify {
        
        /// <summary>
        /// form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// ScriptManager1 control.
        /// </summary>
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        
        /// <summary>
        /// hdnScreenWidth control.
        /// </summary>
        protected global::DevExpress.Web.ASPxHiddenField hdnScreenWidth;
        
        /// <summary>
        /// divauthapp control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divauthapp;
        
        /// <summary>
        /// divauthemail control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divauthemail;
        
        /// <summary>
        /// imgmobile control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl imgmobile;
        
        /// <summary>
        /// imgmail control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl imgmail;
        
        /// <summary>
        /// UPVerify control.
        /// </summary>
        protected global::System.Web.UI.UpdatePanel UPVerify;
        
        /// <summary>
        /// lblverificaton control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblverificaton;
        
        /// <summary>
        /// spverification control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl spverification;
        
        /// <summary>
        /// chkRember control.
        /// </summary>
        protected global::DevExpress.Web.ASPxCheckBox chkRember;
        
        /// <summary>
        /// hypEmailCode control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlButton hypEmailCode;
        
        /// <summary>
        /// hypAppCode control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlButton hypAppCode;
    }
}
