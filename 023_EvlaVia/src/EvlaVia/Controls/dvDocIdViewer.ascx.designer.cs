namespace EvlaVia.Controls
{
    public partial class dvDocIdViewer
    {
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxPanel ASPxPanel1;
        protected global::DevExpress.Web.PanelContent PanelContent1;
        protected global::DevExpress.Web.ASPxTokenBox aspxDvDocIdtoken;
        protected global::DevExpress.Web.ASPxComboBox cmbDocId;
        protected global::DevExpress.Web.ASPxHiddenField ASPxHiddenField1;
        protected global::DevExpress.Web.ASPxPopupControl CounterPopup;
        protected global::DevExpress.Web.ASPxLabel counterLabel;
        protected global::DevExpress.Web.ASPxTextBox tbCounter;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxButton btnCounterOK;
        protected global::DevExpress.Web.ASPxButton btnCounterCancel;
        protected global::DevExpress.Web.ASPxPopupControl aspxCustomTextPopup;
        protected global::DevExpress.Web.ASPxLabel lblCustomText;
        protected global::DevExpress.Web.ASPxTextBox customTextbox;
        protected global::DevExpress.Web.ASPxButton customBtn;
    }
}
