/*
 * Holds the server-side state and control fields for an ASP.NET Web Forms page, and sets the
 * request thread's culture from the "LNCulture" app setting before the page processes input.
 * ASP.NET assigns each protected control field from the control in the page markup with the same
 * ID while it builds the control tree, so these fields are null during construction and field
 * initialisers. The plain instance fields above them live only for one request, because every
 * request gets a new page object. InitializeCulture runs early in the page lifecycle, before
 * posted values are loaded, so parsing and formatting of dates and numbers follow the configured
 * culture.
 */
using System;
using System.Data;
using System.Runtime;
using System.Threading;
using System.Globalization;
using System.Configuration;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Security.AccessControl;
using System.Security.Principal;
using System.DirectoryServices.AccountManagement;

namespace EvlaVia
{
    public partial class PropertyForm : System.Web.UI.Page
    {
        /// <summary>
        /// The null character U+0000; since it is const, its value is copied into every place that
        /// uses it.
        /// </summary>
        const Char NewChar = '\x00';
        /// <summary>
        /// Public and unset here, so it is null at the start of every request; a value assigned in
        /// one request is gone on the next postback unless it is stored and read back elsewhere.
        /// </summary>
        public string FFID;
        /// <summary>
        /// Starts at zero on each request for the same reason; nothing in this class keeps it
        /// across postbacks.
        /// </summary>
        Int16 cr = 0;
        /// <summary>
        /// Reset to false on each request, like the other instance fields.
        /// </summary>
        bool blnNewStaticValAdded = false;
        /// <summary>
        /// Created by a field initialiser, so there is one instance per page request, and anything
        /// its constructor does happens before InitializeCulture switches the thread culture.
        /// </summary>
        DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation();
        /// <summary>
        /// Begins with no columns and no rows; columns must be added before rows, because adding a
        /// row of values to a table with no columns throws ArgumentException.
        /// </summary>
        DataTable CurProfilePropertyValues = new DataTable();

        /// <summary>
        /// The ScriptManager is what lets the UpdatePanel fields, UpdateTab and
        /// updatedeleteconfirm, do partial-page postbacks, and ASP.NET allows only one
        /// ScriptManager per page.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::DevExpress.Web.ASPxLoadingPanel lpProperty;
        protected global::DevExpress.Web.ASPxGlobalEvents ASPxGlobalEvents1;
        protected global::System.Web.UI.UpdatePanel UpdateTab;
        protected global::DevExpress.Web.ASPxPageControl pageControlProperty;
        /// <summary>
        /// Most rows of details use a caption label, a second label and a value control, and the
        /// value controls differ in type: txtName, txtDesc and txtLocation are ASPxTextBox, but
        /// txtType, txtSize, txtCreated, txtModified and txtAccessed are ASPxLabel, which only
        /// display text and post no user input back.
        /// </summary>
        protected global::DevExpress.Web.ASPxLabel lblName;
        protected global::DevExpress.Web.ASPxTextBox txtName;
        protected global::DevExpress.Web.ASPxImage imgIcon;
        protected global::System.Web.UI.WebControls.LinkButton lnkChangeIcon;
        protected global::DevExpress.Web.ASPxLabel lblDesc;
        protected global::DevExpress.Web.ASPxTextBox txtDesc;
        protected global::DevExpress.Web.ASPxLabel lblType;
        protected global::DevExpress.Web.ASPxLabel lblFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtType;
        protected global::System.Web.UI.WebControls.LinkButton lnkDetails;
        protected global::DevExpress.Web.ASPxLabel lblLocation;
        protected global::DevExpress.Web.ASPxTextBox txtLocation;
        protected global::DevExpress.Web.ASPxLabel lblSize;
        protected global::DevExpress.Web.ASPxLabel lblSizeFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtSize;
        protected global::DevExpress.Web.ASPxLabel lblCreated;
        protected global::DevExpress.Web.ASPxLabel lblCreatedFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtCreated;
        protected global::DevExpress.Web.ASPxLabel lblModified;
        protected global::DevExpress.Web.ASPxLabel lblModifiedFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtModified;
        protected global::DevExpress.Web.ASPxLabel lblAccessed;
        protected global::DevExpress.Web.ASPxLabel lblAccessedFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtAccessed;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected global::DevExpress.Web.ASPxTextBox txtToken;
        protected global::DevExpress.Web.ASPxButton btnEdit;
        protected global::DevExpress.Web.ASPxButton btnDelete;
        protected global::DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected global::DevExpress.Web.ASPxLabel lblIcon0;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel2;
        protected global::DevExpress.Web.ASPxComboBox cmbTemplate;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel3;
        protected global::DevExpress.Web.ASPxImage imgIconFolder;
        protected global::System.Web.UI.WebControls.LinkButton LinkButton1;
        protected global::DevExpress.Web.ASPxCheckBox chkDisplayProf;
        /// <summary>
        /// Table rows are held as server controls so that code can set Visible on a whole row; a
        /// row with Visible false is not rendered at all, which is different from hiding it in the
        /// browser.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trCheckout;
        protected global::DevExpress.Web.ASPxLabel lblCheckOutBy;
        protected global::DevExpress.Web.ASPxLabel lblCheckOutByFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtCheckout;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trFolderTemplate;
        protected global::DevExpress.Web.ASPxLabel lblFolderTemplate;
        protected global::DevExpress.Web.ASPxLabel lblFolderTemplateFileFolder;
        /// <summary>
        /// An ASPxLabel despite its txt prefix, like txtCheckout and txtOCRStatus, so its Text is
        /// display-only.
        /// </summary>
        protected global::DevExpress.Web.ASPxLabel txtFoldeTemplate;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trVersion;
        protected global::DevExpress.Web.ASPxLabel lblVersionNotes;
        protected global::DevExpress.Web.ASPxTextBox txtVersionNote;
        protected global::System.Web.UI.HtmlControls.HtmlTableRow trOCR;
        protected global::DevExpress.Web.ASPxLabel lblOCRStatus;
        protected global::DevExpress.Web.ASPxLabel lblOCRStatusFileFolder;
        protected global::DevExpress.Web.ASPxLabel txtOCRStatus;
        protected global::DevExpress.Web.ASPxLabel lblReOCR;
        protected global::DevExpress.Web.ASPxCheckBox chkboxReOCR;
        protected global::DevExpress.Web.ASPxLabel lblDigitalSign;
        protected global::DevExpress.Web.ASPxLabel lblDigitalSignStatus;
        protected global::DevExpress.Web.ASPxLabel lblSection;
        protected global::DevExpress.Web.ASPxComboBox lkupSection;
        /// <summary>
        /// rdProfile0 to rdProfile2 are three separate radio buttons rather than one list, so code
        /// has to test each one's Checked value. The same three-buttons-plus-combo-box shape
        /// repeats for rdSecurity and rdAudit.
        /// </summary>
        protected global::DevExpress.Web.ASPxRadioButton rdProfile0;
        protected global::DevExpress.Web.ASPxRadioButton rdProfile1;
        protected global::DevExpress.Web.ASPxRadioButton rdProfile2;
        protected global::DevExpress.Web.ASPxComboBox cbProfileTemplate;
        protected global::DevExpress.Web.ASPxGridView gvProfile;
        protected global::DevExpress.Web.ASPxCheckBox chkProfile;
        protected global::DevExpress.Web.ASPxLabel lblProfileName;
        protected global::DevExpress.Web.ASPxComboBox cmbProfile;
        /// <summary>
        /// Hidden fields carry values to the browser and back on postback, so they keep values
        /// between requests in a way the plain instance fields above do not. ExternalProfile is a
        /// standard HiddenField, while hfPropDS is the DevExpress ASPxHiddenField, which has a
        /// different API.
        /// </summary>
        protected global::System.Web.UI.WebControls.HiddenField ExternalProfile;
        protected global::DevExpress.Web.ASPxHiddenField hfPropDS;
        /// <summary>
        /// A standard ASP.NET GridView, unlike the ASPxGridView controls around it, so its rows,
        /// events and data binding use the System.Web.UI.WebControls API.
        /// </summary>
        protected global::System.Web.UI.WebControls.GridView GrdProfileProps;
        protected global::DevExpress.Web.ASPxCheckBox chkIndex;
        /// <summary>
        /// A radio button list, unlike the separate rdProfile and rdSecurity buttons, so it exposes
        /// a single selected item.
        /// </summary>
        protected global::DevExpress.Web.ASPxRadioButtonList rgdIndex;
        protected global::DevExpress.Web.ASPxRadioButton rdSecurity0;
        protected global::DevExpress.Web.ASPxRadioButton rdSecurity1;
        protected global::DevExpress.Web.ASPxRadioButton rdSecurity2;
        protected global::DevExpress.Web.ASPxComboBox cbSecurityTemplate;
        protected global::DevExpress.Web.ASPxGridView gvSecurity;
        protected global::DevExpress.Web.ASPxCheckBox chkSecurity;
        protected global::DevExpress.Web.ASPxButton btnRemoveSecurity;
        protected global::DevExpress.Web.ASPxButton btnEditSecurity;
        protected global::DevExpress.Web.ASPxButton btnAddSecurity;
        protected global::DevExpress.Web.ASPxLabel lblOwnerName;
        protected global::System.Web.UI.WebControls.HiddenField hdnOwnerId;
        protected global::DevExpress.Web.ASPxLabel lblOwner;
        protected global::DevExpress.Web.ASPxHyperLink hlOwnerChange;
        protected global::DevExpress.Web.ASPxLabel lblOwnershipOverride;
        protected global::System.Web.UI.WebControls.HiddenField hdnOwnerShipId;
        protected global::DevExpress.Web.ASPxLabel lblOwnership;
        protected global::DevExpress.Web.ASPxHyperLink hlOwnership;
        /// <summary>
        /// After chkAuditAll and chk_Blank come the chkAudit_ checkboxes, which use the same name
        /// suffixes in the same order, View through Inherit, as the chkAlert_ checkboxes after
        /// chkAlert_CheckAll and ASPxCheckBox1.
        /// </summary>
        protected global::DevExpress.Web.ASPxRadioButton rdAudit0;
        protected global::DevExpress.Web.ASPxRadioButton rdAudit1;
        protected global::DevExpress.Web.ASPxRadioButton rdAudit2;
        protected global::DevExpress.Web.ASPxComboBox cbAuditTemplate;
        protected global::DevExpress.Web.ASPxPanel ASPxPanel1;
        protected global::DevExpress.Web.ASPxLabel lblAudit;
        protected global::DevExpress.Web.ASPxCheckBox chkAuditAll;
        protected global::DevExpress.Web.ASPxCheckBox chk_Blank;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_View;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_ImportScan;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Copy;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Route;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Rename;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Move;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_CheckIn;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_CheckOut;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Export;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Print;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_UndoCheckout;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Scanned;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Shared;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_WFComplete;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_SharedSpace;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Version;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_AuditSetting;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_ProfileChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_SecurityChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_OwnerChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Delete;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Restore;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_DeleteRecycleBin;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Overwrite;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_DocNoteChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_AssignFlag;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_WFInitiate;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_WFCancel;
        protected global::DevExpress.Web.ASPxCheckBox chkAudit_Inherit;
        protected global::DevExpress.Web.ASPxCheckBox ChkPropertyDisplay;
        /// <summary>
        /// Each of gvDefaultColumn, gvIndex and gvAssPro is a separate grid; the left, right, top
        /// and bottom buttons and the two hidden fields are declared between and after them.
        /// </summary>
        protected global::DevExpress.Web.ASPxGridView gvDefaultColumn;
        protected global::DevExpress.Web.ASPxGridView gvIndex;
        protected global::DevExpress.Web.ASPxButton btnRight;
        protected global::DevExpress.Web.ASPxButton btnLeft;
        protected global::DevExpress.Web.ASPxGridView gvAssPro;
        protected global::System.Web.UI.WebControls.HiddenField hdnDefColumnClick;
        protected global::System.Web.UI.WebControls.HiddenField hdnColumnAllUser;
        protected global::DevExpress.Web.ASPxButton btnTop;
        protected global::DevExpress.Web.ASPxButton btnBottom;
        protected global::DevExpress.Web.ASPxCheckBox chkColumn_subfolders;
        protected global::DevExpress.Web.ASPxCheckBox chkColumn_Allusers;
        protected global::DevExpress.Web.ASPxLabel lblAlertName;
        protected global::DevExpress.Web.ASPxTextBox txtEmailAlertName;
        protected global::DevExpress.Web.ASPxButton btnAlert_Delete;
        protected global::DevExpress.Web.ASPxLabel lblUserEmail;
        protected global::DevExpress.Web.ASPxTextBox txtUserEmail;
        protected global::DevExpress.Web.ASPxLabel ASPxLabel1;
        protected global::DevExpress.Web.ASPxComboBox cmbNotifyType;
        protected global::DevExpress.Web.ASPxComboBox cmbDay;
        protected global::DevExpress.Web.ASPxComboBox cmbMonth;
        protected global::DevExpress.Web.ASPxLabel lblAlertAt;
        protected global::System.Web.UI.WebControls.HiddenField hdnAlertInherit;
        /// <summary>
        /// An ASPxTimeEdit despite its cmb prefix, so its value is a DateTime rather than a list
        /// item.
        /// </summary>
        protected global::DevExpress.Web.ASPxTimeEdit cmbAlertTime;
        protected global::System.Web.UI.WebControls.HiddenField hdnEmailAlertName;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_CheckAll;
        protected global::DevExpress.Web.ASPxCheckBox ASPxCheckBox1;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_View;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_ImportScan;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Copy;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Route;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Rename;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Move;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_CheckIn;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_CheckOut;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Export;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Print;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_UndoCheckout;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Scanned;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Shared;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_WFComplete;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_SharedSpace;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Version;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_AuditSetting;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_ProfileChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_SecurityChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_OwnerChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Delete;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Restore;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_DeleteRecycleBin;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Overwrite;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_DocNoteChange;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_AssignFlag;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_WFInitiate;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_WFCancel;
        protected global::DevExpress.Web.ASPxCheckBox chkAlert_Inherit;
        protected global::DevExpress.Web.ASPxLabel lblSecSelection;
        /// <summary>
        /// A radio button list followed by a section grid and the up, down, add, edit, remove and
        /// remove-all buttons.
        /// </summary>
        protected global::DevExpress.Web.ASPxRadioButtonList rdSections;
        protected global::DevExpress.Web.ASPxGridView gvSection;
        protected global::DevExpress.Web.ASPxButton cmdUpSec;
        protected global::DevExpress.Web.ASPxButton cmdDownSec;
        protected global::DevExpress.Web.ASPxButton cmdAddSection;
        protected global::DevExpress.Web.ASPxButton cmdEditSection;
        protected global::DevExpress.Web.ASPxButton cmdRemoveSection;
        protected global::DevExpress.Web.ASPxButton cmdRemAllSec;
        protected global::DevExpress.Web.ASPxLabel lblSecSelection0;
        /// <summary>
        /// The OK, Cancel and Apply buttons are plain ASPxButton fields; what each does depends on
        /// the handlers wired to it.
        /// </summary>
        protected global::DevExpress.Web.ASPxButton btnOK;
        protected global::DevExpress.Web.ASPxButton btnCancel;
        protected global::DevExpress.Web.ASPxButton btnApply;
        protected global::System.Web.UI.WebControls.HiddenField hdnIsCabinet;
        protected global::System.Web.UI.WebControls.HiddenField hdnIconId;
        protected global::System.Web.UI.WebControls.HiddenField folderIcon;
        /// <summary>
        /// Each popup control is paired with a PopupControlContentControl, the container that holds
        /// the controls placed inside that popup.
        /// </summary>
        protected global::DevExpress.Web.ASPxPopupControl GeneralWindowNoRefresh;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl3;
        protected global::DevExpress.Web.ASPxPopupControl WinMessage;
        protected global::DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
        /// <summary>
        /// A second UpdatePanel, separate from UpdateTab, wraps the delete-token confirmation popup
        /// and its label, checkbox and Yes/No buttons.
        /// </summary>
        protected global::System.Web.UI.UpdatePanel updatedeleteconfirm;
        protected global::DevExpress.Web.ASPxPopupControl popUpDeleteToken;
        protected global::DevExpress.Web.ASPxLabel lblEditDeleteMsg;
        protected global::DevExpress.Web.ASPxCheckBox chkEditDelete;
        protected global::DevExpress.Web.ASPxButton btnYes;
        protected global::DevExpress.Web.ASPxButton btnNo;

        /// <summary>
        /// Page calls this override early in request processing, before posted control values are
        /// loaded, so every parse and format that follows uses the configured culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            // CurrentCulture governs number, date and currency formatting and parsing; with
            // "fr-FR" configured, for example, 1234.5 formats as "1 234,5". Passing false for
            // useUserOverride makes the process use the culture's standard settings rather than
            // any user overrides on the server. A missing "LNCulture" key makes AppSettings return
            // null and the constructor throw ArgumentNullException, and an unknown name throws
            // CultureNotFoundException, so the request fails right here.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            // CurrentUICulture is set separately because it controls which localized resources are
            // loaded, while CurrentCulture above controls formatting.
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            // The base call comes after both culture properties have been set on the current
            // thread.
            base.InitializeCulture();
        }
    }
}
