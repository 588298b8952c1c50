namespace EvlaVia
{
    public partial class ViewProfile
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl TOPPREV;
        protected global::System.Web.UI.UpdatePanel UPProfileProperties;
        protected global::System.Web.UI.HtmlControls.HtmlTable tbgeneral;
        protected global::System.Web.UI.HtmlControls.HtmlImage imgFile;
        protected global::DevExpress.Web.ASPxLabel lblfilename;
        protected global::System.Web.UI.HtmlControls.HtmlImage imgfav;
        protected global::DevExpress.Web.ASPxLabel lblFID;
        protected global::DevExpress.Web.ASPxImage imgFlag;
        protected global::DevExpress.Web.ASPxLabel lblFlagName;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trVer;
        protected global::DevExpress.Web.ASPxLabel lblVernotes;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trModify;
        protected global::DevExpress.Web.ASPxLabel lblModifiedby;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trCheckout;
        protected global::System.Web.UI.HtmlControls.HtmlImage imgchkout;
        protected global::DevExpress.Web.ASPxLabel lblCheckoutBy;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trsep1;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trsep2;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trWF;
        protected global::System.Web.UI.HtmlControls.HtmlImage imgwf;
        protected global::DevExpress.Web.ASPxLabel lblWfname;
        protected global::DevExpress.Web.ASPxLabel lblStep;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trSign;
        protected global::DevExpress.Web.ASPxLabel lblsign;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trRtn;
        protected global::DevExpress.Web.ASPxLabel lblrtn;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trlast;
        protected global::DevExpress.Web.ASPxLabel lblProfile1;
        protected global::DevExpress.Web.ASPxLabel PnlProfile_LblProfile;
        protected global::DevExpress.Web.ASPxComboBox DDLProfiles;
        protected global::System.Web.UI.WebControls.ImageButton PnlProfile_BtnEditProfile;
        protected global::System.Web.UI.WebControls.ImageButton PnlProfile_BtnSaveProfile;
        protected global::System.Web.UI.WebControls.ImageButton PnlProfile_BtnCancelProfile;
        protected global::System.Web.UI.WebControls.HiddenField PnlProfile_HdnFileFolderID;
        protected global::System.Web.UI.WebControls.HiddenField UpdateGrid;
        protected global::System.Web.UI.WebControls.HiddenField ExternalProfile;
        protected global::DevExpress.Web.ASPxHiddenField hfPropDS;
        protected global::DevExpress.Web.ASPxLoadingPanel lpProfile;
        protected global::System.Web.UI.HtmlControls.HtmlTable TblEditProfile;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow Tr1;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell Td1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divEdit;
        protected global::System.Web.UI.WebControls.GridView GrdEditProfileProps;
        protected global::System.Web.UI.HtmlControls.HtmlTable TblViewProfile;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow Tr2;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell Td2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divView;
        protected global::DevExpress.Web.ASPxGridView GrdViewProfilePropsDevExp;
        protected global::DevExpress.Web.ASPxPopupControl PopupAddStaticValue;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl19;
    }
}
