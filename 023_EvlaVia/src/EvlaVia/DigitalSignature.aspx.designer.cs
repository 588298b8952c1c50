namespace EvlaVia
{
    public partial class DigitalSignature
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxImage ASPxImage1;
        protected global::DevExpress.Web.ASPxListBox ASPxListBox1;
        protected global::DevExpress.Web.ASPxButton btnAddMoreFiles;
        protected global::DevExpress.Web.ASPxGridView ASPxGridView1;
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        protected global::DevExpress.Web.ASPxButton ASPxButton2;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxTextBox ASPxTextBox1;
        protected global::DevExpress.Web.ASPxMemo ASPxMemo1;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
