namespace EvlaVia
{
    public partial class AdvancedSearch
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        public global::DevExpress.Web.ASPxHiddenField hdnfldname;
        public global::DevExpress.Web.ASPxTextBox txtAdvSearch;
        protected global::DevExpress.Web.ASPxRadioButtonList rdgAdvSearch;
        public global::DevExpress.Web.ASPxCheckBox chkFlName;
        public global::DevExpress.Web.ASPxCheckBox chkVerNote;
        public global::DevExpress.Web.ASPxCheckBox chkDesc;
        public global::DevExpress.Web.ASPxRadioButtonList rdgVersions;
        public global::DevExpress.Web.ASPxCheckBox chkContentSrch;
        public global::DevExpress.Web.ASPxCheckBox chkNotes;
        public global::DevExpress.Web.ASPxLabel ASPxLabel1;
        public global::DevExpress.Web.ASPxButtonEdit btnLookIn;
        public global::DevExpress.Web.ASPxHiddenField HDNFFID;
        protected global::DevExpress.Web.ASPxCheckBox chkcrntfolder;
        protected global::DevExpress.Web.ASPxCheckBox chkArchive;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel7;
        protected global::DevExpress.Web.ASPxComboBox cmbfilefolder;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxComboBox cmbCheckout;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        public global::DevExpress.Web.ASPxComboBox cmbOwner;
        public global::DevExpress.Web.ASPxCheckBox chkDate;
        public global::DevExpress.Web.ASPxComboBox cmbDateMode;
        public global::DevExpress.Web.ASPxRadioButton chkFrom;
        public global::DevExpress.Web.ASPxDateEdit dtFrom;
        protected global::DevExpress.Web.ASPxLabel lblThrough;
        public global::DevExpress.Web.ASPxDateEdit dtThrough;
        public global::DevExpress.Web.ASPxRadioButton chkInthelast;
        public global::DevExpress.Web.ASPxSpinEdit spnDate;
        public global::DevExpress.Web.ASPxLabel lbldays;
        protected global::DevExpress.Web.ASPxCheckBox chkSize;
        public global::DevExpress.Web.ASPxComboBox cmbsize;
        public global::DevExpress.Web.ASPxSpinEdit spnSize;
        protected global::DevExpress.Web.ASPxLabel lblSize;
        public global::DevExpress.Web.ASPxCheckBox chkFlag;
        protected global::DevExpress.Web.ASPxLabel lblFlag;
        public global::DevExpress.Web.ASPxComboBox cmbFlag;
        protected global::System.Web.UI.UpdatePanel UPProfile;
        public global::DevExpress.Web.ASPxCheckBox chkProfileSearch;
        public global::DevExpress.Web.ASPxRadioButtonList rdgProfileProp;
        public global::DevExpress.Web.ASPxButton btnProfCond;
        protected global::DevExpress.Web.ASPxHiddenField hf;
        public global::DevExpress.Web.ASPxGridView gvprofile;
        protected global::DevExpress.Web.ASPxLabel lblProfsrch;
        protected global::DevExpress.Web.ASPxButton btnSaveSearch;
        protected global::System.Web.UI.WebControls.HiddenField HdnFld;
        public global::DevExpress.Web.ASPxButton btnSearch;
        public global::DevExpress.Web.ASPxButton btnClose;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
