namespace EvlaVia
{
    public partial class AboutDV
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel LBLTEXT;
        protected global::DevExpress.Web.ASPxLabel LBLTEXT1;
        protected global::DevExpress.Web.ASPxLabel LBLTEXT2;
        protected global::DevExpress.Web.ASPxLabel LBLTEXT3;
        protected global::DevExpress.Web.ASPxImage ASPxImageFins;
        protected global::DevExpress.Web.ASPxLabel LBLTEXT4;
    }
}
