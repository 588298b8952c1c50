namespace EvlaVia.eForms
{
    public partial class Success
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form2;
        protected global::System.Web.UI.ScriptManager ScriptManager2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSubmitFrm_Cont;
        protected global::System.Web.UI.UpdatePanel upNewSubmission;
        protected global::System.Web.UI.WebControls.Localize Localize1;
        protected global::System.Web.UI.WebControls.Localize Localize2;
    }
}
