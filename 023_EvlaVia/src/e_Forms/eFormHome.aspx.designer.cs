namespace e_Forms
{
    public partial class eFormHome
    {
        protected global::System.Web.UI.UpdatePanel idNewForm_UpdPanel;

        protected global::DevExpress.Web.ASPxGridView idGrid_Form;

        protected global::System.Web.UI.UpdatePanel idNewForm_Container;

        protected global::System.Web.UI.UpdatePanel idCatPanel;

        protected global::System.Web.UI.HtmlControls.HtmlSelect idCat_DropDown;

        protected global::System.Web.UI.WebControls.Localize lcsubmit;

        protected global::System.Web.UI.WebControls.Localize lcCancel;

        protected global::System.Web.UI.UpdatePanel upPnlShareCode;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divQRCode;
    }
}
