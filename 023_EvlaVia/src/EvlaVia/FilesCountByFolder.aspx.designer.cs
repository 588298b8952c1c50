namespace EvlaVia
{
    public partial class FilesCountByFolder
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxRadioButtonList rgdIndex;
        protected global::DevExpress.Web.ASPxTreeList.ASPxTreeList trvCount;
    }
}
