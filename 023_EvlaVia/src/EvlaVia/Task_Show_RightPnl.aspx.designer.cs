namespace EvlaVia {
    
    
    public partial class Task_Show_RightPnl {
        
        /// <summary>
        /// head1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlHead head1;
        
        /// <summary>
        /// form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// ScriptManager1 control.
        /// </summary>
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        
        /// <summary>
        /// PnlTasks control.
        /// </summary>
        protected global::DevExpress.Web.ASPxRoundPanel PnlTasks;
        
        /// <summary>
        /// PanelContent3 control.
        /// </summary>
        protected global::DevExpress.Web.PanelContent PanelContent3;
        
        /// <summary>
        /// callbackTask control.
        /// </summary>
        protected global::DevExpress.Web.ASPxCallbackPanel callbackTask;
        
        /// <summary>
        /// PanelContent6 control.
        /// </summary>
        protected global::DevExpress.Web.PanelContent PanelContent6;
        
        /// <summary>
        /// UPTasks control.
        /// </summary>
        protected global::System.Web.UI.UpdatePanel UPTasks;
        
        /// <summary>
        /// lpTask control.
        /// </summary>
        protected global::DevExpress.Web.ASPxLoadingPanel lpTask;
        
        /// <summary>
        /// Label2 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.Label Label2;
        
        /// <summary>
        /// PnlTasks_BtnNewTask control.
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton PnlTasks_BtnNewTask;
        
        /// <summary>
        /// PnlTasks_BtnEditTask control.
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton PnlTasks_BtnEditTask;
        
        /// <summary>
        /// PnlTasks_BtnDeleteTask control.
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton PnlTasks_BtnDeleteTask;
        
        /// <summary>
        /// PnlTasks_BtnPriority control.
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton PnlTasks_BtnPriority;
        
        /// <summary>
        /// PnlTasks_BtnMark control.
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton PnlTasks_BtnMark;
        
        /// <summary>
        /// GrdDocumentTasks control.
        /// </summary>
        protected global::DevExpress.Web.ASPxGridView GrdDocumentTasks;
        
        /// <summary>
        /// ContextMenuTasks control.
        /// </summary>
        protected global::DevExpress.Web.ASPxPopupMenu ContextMenuTasks;
        
        /// <summary>
        /// PnlTasks_TxtFFIDs control.
        /// </summary>
        protected global::DevExpress.Web.ASPxHiddenField PnlTasks_TxtFFIDs;
    }
}
