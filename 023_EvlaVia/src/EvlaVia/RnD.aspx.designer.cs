namespace EvlaVia
{
    public partial class RnD
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.TextBox TxtFilePath;
        protected global::System.Web.UI.WebControls.Button BtnUploadFile;
        protected global::System.Web.UI.WebControls.Label LblWebCheckOut;
        protected global::System.Web.UI.WebControls.TextBox TxtFileFolderID;
        protected global::System.Web.UI.WebControls.TextBox TxtFileFolderName;
        protected global::System.Web.UI.WebControls.CheckBox ChkSubFolder;
        protected global::System.Web.UI.WebControls.Button BtnWebCheckOut;
        protected global::DevExpress.Web.ASPxCheckBox ASPxCheckBox1;
        protected global::DevExpress.Web.ASPxGridView ASPxGridView1;
        protected global::DevExpress.Web.ASPxCallbackPanel ASPxCallbackPanel1;
        protected global::System.Web.UI.WebControls.Button Button5;
        protected global::DevExpress.Web.ASPxRadioButtonList ASPxRadioButtonList1;
        protected global::DevExpress.Web.ASPxPageControl tabProperty;
        protected global::DevExpress.Web.ASPxGridView ASPxGridView2;
        protected global::DevExpress.Web.ASPxTabControl ASPxTabControl1;
        protected global::DevExpress.Web.ASPxTreeView ASPxTreeView1;
        protected global::DevExpress.Web.ASPxTextBox ASPxTextBox1;
        protected global::DevExpress.Web.ASPxTreeList.ASPxTreeList ASPxTreeList1;
        protected global::DevExpress.Web.ASPxComboBox cmbProfile;
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        protected global::DevExpress.Web.ASPxButton ASPxButton2;
        protected global::DevExpress.Web.ASPxMenu ASPxMenu1;
        protected global::DevExpress.Web.ASPxMenu ASPxMenu2;
        protected global::DevExpress.Web.ASPxButton ASPxButton3;
    }
}
