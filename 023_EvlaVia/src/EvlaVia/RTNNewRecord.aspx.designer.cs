namespace EvlaVia
{
    public partial class RTNNewRecord
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxHiddenField HdnFolderID;
        protected global::DevExpress.Web.ASPxHiddenField hdnRecordSeries;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel UPNewRecord;
        protected global::DevExpress.Web.ASPxLabel lblRecordID;
        protected global::DevExpress.Web.ASPxTextBox txtRecordID;
        protected global::DevExpress.Web.ASPxLabel lblType;
        protected global::DevExpress.Web.ASPxLabel lblRecordTypeValue;
        protected global::DevExpress.Web.ASPxLabel lblName;
        protected global::DevExpress.Web.ASPxTextBox txtName;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::DevExpress.Web.ASPxLabel lblLocation;
        protected global::DevExpress.Web.ASPxButtonEdit cmdSaveToRecord;
        protected global::DevExpress.Web.ASPxLabel lblRecordSeries;
        protected global::DevExpress.Web.ASPxComboBox cmbRecordSeries;
        protected global::DevExpress.Web.ASPxLabel lblSeriesDesc;
        protected global::DevExpress.Web.ASPxMemo txtSeriesDesc;
        protected global::DevExpress.Web.ASPxLabel lblDuration;
        protected global::DevExpress.Web.ASPxLabel lblDuraionValue;
        protected global::DevExpress.Web.ASPxLabel lblBaseDate;
        protected global::DevExpress.Web.ASPxDateEdit dtBaseDate;
        protected global::DevExpress.Web.ASPxLabel lblAutoBaseDateValue;
        protected global::DevExpress.Web.ASPxLabel lblDispDate;
        protected global::DevExpress.Web.ASPxTextBox txtDispDate;
        protected global::DevExpress.Web.ASPxLabel lblCoUser;
        protected global::DevExpress.Web.ASPxLabel lblCOUserName;
        protected global::DevExpress.Web.ASPxLabel lblVolume;
        protected global::DevExpress.Web.ASPxTextBox txtVolume;
        protected global::DevExpress.Web.ASPxLabel lblDuedate;
        protected global::DevExpress.Web.ASPxLabel lblDueDateValue;
        protected global::System.Web.UI.UpdatePanel upCustomFileds;
        protected global::DevExpress.Web.ASPxRoundPanel rndpnlCustomControl;
        protected global::System.Web.UI.WebControls.GridView GrdCustomFields;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel18;
        protected global::DevExpress.Web.ASPxComboBox cmbHoldType;
        protected global::DevExpress.Web.ASPxLabel lblHoldReason;
        protected global::DevExpress.Web.ASPxMemo txtHoldReason;
        protected global::DevExpress.Web.ASPxButton cmdRemoveAll;
        protected global::DevExpress.Web.ASPxButton cmdRemove;
        protected global::DevExpress.Web.ASPxButton cmdSave;
        protected global::DevExpress.Web.ASPxButton cmdClose;
        protected global::DevExpress.Web.ASPxRadioButtonList rbnApplySubFileFolders;
        protected global::DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
    }
}
