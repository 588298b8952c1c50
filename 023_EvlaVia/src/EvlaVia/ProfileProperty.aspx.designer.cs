namespace EvlaVia
{
    public partial class ProfileProperty
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPProperties;
        protected global::DevExpress.Web.ASPxPageControl ASPxPageControl1;
        protected global::DevExpress.Web.ASPxGridView ASPxGVProfile;
        protected global::DevExpress.Web.ASPxButton btnProfDelete;
        protected global::DevExpress.Web.ASPxButton btnProfEdit;
        protected global::DevExpress.Web.ASPxButton btnProfAdd;
        protected global::DevExpress.Web.ASPxGridView ASPxGVIndex;
        protected global::DevExpress.Web.ASPxButton btnPropDel;
        protected global::DevExpress.Web.ASPxButton btnPropEdit;
        protected global::DevExpress.Web.ASPxButton btnPropAdd;
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
