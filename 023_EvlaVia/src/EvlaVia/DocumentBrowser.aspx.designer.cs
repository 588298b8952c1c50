namespace EvlaVia
{
    public partial class DocumentBrowser
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPMain;
        protected global::DevExpress.Web.ASPxLabel lblLookIn;
        protected global::DevExpress.Web.ASPxDropDownEdit DDLPath;
        protected global::DevExpress.Web.ASPxButton BtnUpLevel;
        protected global::DevExpress.Web.ASPxButton BtnMelranex;
        protected global::DevExpress.Web.ASPxButton btnWorkSpace;
        protected global::DevExpress.Web.ASPxGridView GrdMain;
        protected global::DevExpress.Web.ASPxLabel lblname;
        protected global::DevExpress.Web.ASPxTextBox TxtFileNames;
        protected global::DevExpress.Web.ASPxButton btnSelect;
        protected global::DevExpress.Web.ASPxLabel lblType;
        protected global::DevExpress.Web.ASPxComboBox ddlFilter;
        protected global::DevExpress.Web.ASPxButton btnClose;
        protected global::System.Web.UI.WebControls.HiddenField UpdateFIDs;
        protected global::System.Web.UI.WebControls.HiddenField UpdateFNames;
        protected global::System.Web.UI.WebControls.HiddenField UpdateFFpath;
        protected global::System.Web.UI.WebControls.HiddenField UpdateIconPath;
        protected global::System.Web.UI.WebControls.HiddenField HdnIconPaths;
        protected global::System.Web.UI.WebControls.HiddenField HdnFFIDs;
    }
}
