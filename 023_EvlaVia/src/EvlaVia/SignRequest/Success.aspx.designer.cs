namespace EvlaVia.SignRequest
{
    public partial class Success
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxCallback cbMain;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSuccess;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl NextRecptxt;
        protected global::System.Web.UI.HtmlControls.HtmlTable myTable3;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idErrormsg;
        protected global::System.Web.UI.WebControls.Localize Localize2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idCancelMsg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idCompletedMsg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idAlreadySigned;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Span1;
        protected global::System.Web.UI.HtmlControls.HtmlTable mytable2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idExpired;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSignReqSent;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSignReqCancelled;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl idSignProcessCompleted;
        protected global::System.Web.UI.HtmlControls.HtmlTable myTable1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl compfooter;
    }
}
