namespace EvlaVia
{
    public partial class previewdoc
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::EvlaVia.Controls.XLSViewer xlsviewer1;
        protected global::EvlaVia.Controls.RTFViewerNew rtfviewernew1;
    }
}
