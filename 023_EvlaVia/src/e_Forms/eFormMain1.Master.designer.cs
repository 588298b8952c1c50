namespace e_Forms
{
    public partial class eFormMain1
    {
        protected global::System.Web.UI.WebControls.ContentPlaceHolder head;

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idMenu_User;

        protected global::System.Web.UI.WebControls.ContentPlaceHolder ContentPlaceHolder1;

        protected global::DevExpress.Web.ASPxPopupControl WinMessage;

        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
    }
}
