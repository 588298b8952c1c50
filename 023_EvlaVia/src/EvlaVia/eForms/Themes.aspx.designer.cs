namespace EvlaVia.eForms
{
    public partial class Themes
    {
        protected global::System.Web.UI.WebControls.Localize Localize1;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.HtmlControls.HtmlSelect idThemesList;
    }
}
