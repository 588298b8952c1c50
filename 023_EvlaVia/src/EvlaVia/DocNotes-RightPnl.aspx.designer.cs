namespace EvlaVia
{
    public partial class DocNotes_RightPnl
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxRoundPanel PnlNotes;
        protected global::DevExpress.Web.PanelContent PanelContent5;
        protected global::System.Web.UI.UpdatePanel UPDocNotes;
        protected global::System.Web.UI.WebControls.Label Label2;
        protected global::System.Web.UI.WebControls.HiddenField PnlNotes_TxtFFID;
        protected global::System.Web.UI.WebControls.ImageButton PnlNotes_BtnEditNotes;
        protected global::System.Web.UI.WebControls.Label PnlNotes_LblDocNotes;
        protected global::DevExpress.Web.ASPxLoadingPanel lpDocNotes;
    }
}
