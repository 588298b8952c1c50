/*
 * Declares the state fields and the server-control references of the Main page, then overrides
 * OnInit to guard entry to the page. During initialization the base class runs first, then
 * Common.CheckUserLoginMain is called, and a session value then decides whether the visitor is
 * sent on to External.aspx. An exception raised by the login check or the redirect is handed to
 * Common.Error_Display rather than thrown further, so OnInit returns normally. The two using
 * aliases give short names to nested string maps: SectionRow maps one string key to one string
 * value, and SectionGrid keys such rows by a further string.
 */
using System;
using System.DirectoryServices;
using System.Data;
using System.Web.Security;
using EvlaVia.Controls;
using EvlaVia.Classes;
using System.Security.Principal;
using DevExpress.Web.Office;

using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web.ASPxScheduler;
using DevExpress.XtraScheduler;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web;
using Newtonsoft.Json;
using System.Collections;
using SectionRow = System.Collections.Generic.IDictionary<string, string>;
using SectionGrid = System.Collections.Generic.IDictionary<string, System.Collections.Generic.IDictionary<string, string>>;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {

        #region "Variables"


        /// <summary>
        /// An auto-property with no initializer, so it is null until some code assigns an array;
        /// readers should check for null before indexing.
        /// </summary>
        public string[] cpSecurity { get; set; }

        /// <summary>
        /// Starts false; the field is private, so only code in this class can change it.
        /// </summary>
        private bool USERLISTBYGROUP = false;

        /// <summary>
        /// TITLE and DESCRIPTION start as null, like any unassigned string field.
        /// </summary>
        private string TITLE, DESCRIPTION;
        /// <summary>
        /// DateTime is a value type, so both fields start at DateTime.MinValue, not null, until
        /// assigned.
        /// </summary>
        private DateTime STARTDATE, ENDDATE;
        /// <summary>
        /// TAG starts at zero.
        /// </summary>
        private int TAG;
        /// <summary>
        /// ID starts as null and holds a string; it is unrelated to the Control.ID property the
        /// page inherits.
        /// </summary>
        private string ID;
        /// <summary>
        /// No initializer, so the table is null until some code builds or loads it.
        /// </summary>
        DataTable CurProfilePropertyValues;
        /// <summary>
        /// Starts false; it has no access modifier, so it is private to this class.
        /// </summary>
        bool blnSorting = false;
        /// <summary>
        /// Starts null; a database operation object has to be assigned before any member is called
        /// on it.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        string WebWFInstanceID = "";
        /// <summary>
        /// Created when the page object is built, so entries can be added without a null check.
        /// Each outer string key maps to its own inner string-to-string map, which has the same
        /// shape as SectionGrid.
        /// </summary>
        Dictionary<string, Dictionary<string, string>> Nodes = new Dictionary<string, Dictionary<string, string>>();
        string userAgent = "";
        /// <summary>
        /// Starts false until code in this class sets it.
        /// </summary>
        bool EnableSearchOptions = false;
        /// <summary>
        /// Both fields start at the same value, 455, and can be changed on their own.
        /// </summary>
        int rtfHt = 455, xlsHt = 455;

        #endregion

        #region "Controls"

        /// <summary>
        /// The protected fields below hold the page's server controls, and each field name matches
        /// the control it refers to.
        /// </summary>
        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected HiddenField HdnImportToFolderID;
        protected HiddenField hdnMainIdleTime;
        protected HiddenField hdnOpenTaskInNewPage;
        protected HiddenField hdnshowdocviewer;
        protected HiddenField hdnshowprofile;
        protected HiddenField hdnprofilepanelwidth;
        protected HiddenField hdndocviewerwidth;
        protected HiddenField hdnEnableActivex;
        protected HiddenField hdnWInstID;
        protected HiddenField hdnLastSelectedID;
        protected HiddenField hdnWFGridfilter;
        protected ASPxLoadingPanel lpProcess;
        protected ASPxGlobalEvents ASPxGlobalEvents1;
        protected ASPxCallback callbackMain;
        protected HiddenField hdn_Openvlt_Mode;
        /// <summary>
        /// Unlike the plain HiddenField fields, ASPxHiddenField stores named key/value pairs that
        /// both client script and server code can read.
        /// </summary>
        protected ASPxHiddenField xlsSize;
        protected ASPxSplitter ASPxSplitter1;
        protected ASPxPanel ASPxPanel1;
        protected UpdatePanel UPToolbar;
        protected ImageButton ImageButton1;
        protected ASPxMenu ToolbarMain;
        protected UpdatePanel UPBTNFOLDERSEARCH;
        protected ASPxButtonEdit btnFolderSearch_1;
        protected ASPxButtonEdit btnFolderSearch_2;
        protected UpdatePanel UPMainTree;
        /// <summary>
        /// The type is written in full because, with DevExpress.Web imported, the bare name
        /// ASPxTreeList could refer to the namespace DevExpress.Web.ASPxTreeList instead of the
        /// control class.
        /// </summary>
        protected DevExpress.Web.ASPxTreeList.ASPxTreeList TreeMain;
        protected UpdatePanel UPFolderSearch;
        protected DevExpress.Web.ASPxTreeList.ASPxTreeList FolderSearchTree;
        protected UpdatePanel UPSearchTree;
        protected DevExpress.Web.ASPxTreeList.ASPxTreeList SearchTree;
        protected UpdatePanel UPBtnSearch;
        protected ASPxButton btnSaveSearchMain;
        protected ASPxButton btnRefineSearchMain;
        protected UpdatePanel UpTopFreeSearch;
        protected Panel explorerToolbar;
        protected ASPxButton btnHome;
        protected ASPxMenu mnuSaveSearch;
        protected ASPxButtonEdit btnSearchMain_new1;
        protected ASPxButtonEdit btnSearchMain_new2;
        protected ASPxButton btnSearchOptions;
        protected HtmlTableCell searchsep;
        protected ASPxButton btnAdvanceSearch;
        protected ASPxButton btnProfileSearch;
        protected ASPxMenu mnuReport;
        protected HiddenField hdnfldsearchin;
        protected ASPxLabel lblSearchIn;
        protected ASPxButtonEdit btnSearchIn_Main;
        protected ASPxMenu mnuExporter;
        protected Panel sharelinkToolbar;
        protected ASPxMenu SharedLinkToolbar;
        protected ASPxButton btnShowHideLink;
        protected ASPxLabel lblSR;
        protected ASPxComboBox cmbSR;
        protected ASPxButton btnShowHideSR;
        protected UpdatePanel UPMainTabs;
        protected ASPxGridViewExporter gvExporter;
        protected ASPxGridView GrdMain;
        protected ASPxGridView GrdShare;
        protected ASPxGridView GrdWrkFlowMaster;
        protected HtmlGenericControl wfFrame;
        /// <summary>
        /// Written in full for the same reason as the tree lists: ASPxScheduler is both a namespace
        /// under DevExpress.Web and the name of the control class.
        /// </summary>
        protected DevExpress.Web.ASPxScheduler.ASPxScheduler SchCalendar;
        protected HiddenField hdnAppMode;
        protected HiddenField hdnSection;
        protected ASPxLoadingPanel lpMainGrid;
        protected SplitterContentControl SplitterContentControl1;
        protected UpdatePanel UPMainPreview;
        protected ASPxCallbackPanel cbViewer;
        protected ASPxLabel ASPxLabel1;
        protected ASPxButton btnFullScreen;
        protected ASPxButton btnPreviewPDF;
        protected ASPxButton btnDownload;
        protected ASPxButton btnCloseViewer;
        protected HtmlGenericControl divnoprev;
        protected Localize Localize2;
        protected HtmlGenericControl divmaxpdflimit;
        protected Localize Localize1;
        protected ASPxHiddenField hdnPDFFileData;
        /// <summary>
        /// The viewer fields use the project's own controls from EvlaVia.Controls, given with their
        /// full names even though that namespace is imported.
        /// </summary>
        protected EvlaVia.Controls.XLSViewer xlsviewer1;
        protected EvlaVia.Controls.RTFViewerNew rtfviewernew1;
        protected EvlaVia.Controls.GDViewer gdviewer1;
        protected EvlaVia.Controls.dvEmailReader dvemailreader1;
        protected EvlaVia.Controls.PDFViewer pdfviewer1;
        protected UpdatePanel UpdatePanel1;
        protected ASPxButton btnProfile;
        protected ASPxButton btnNotes;
        protected ASPxButton btnTask;
        protected ASPxButton btnPreivew;
        protected UpdatePanel UpFooter;
        protected ASPxLabel stbarLic;
        protected ASPxLabel stbarUser;
        protected ASPxCallbackPanel cbPnlMenu;
        /// <summary>
        /// Popup menus stay hidden until shown, for example over a grid row, the workflow grid, a
        /// column header or the search area.
        /// </summary>
        protected ASPxPopupMenu ContextMenuMainGrid;
        protected ASPxPopupMenu ContextMenuWFGrid;
        protected ASPxPopupMenu MnuWFAttachement;
        protected ASPxPopupMenu ContextMenuShareLink;
        protected UpdatePanel uptMenuGrid;
        protected ASPxPopupMenu ContextMenuEmptyGrid;
        protected ASPxPopupMenu ContextMenuColHeader;
        protected ASPxPopupMenu ContextMenuSearch;
        /// <summary>
        /// Each ASPxPopupControl is paired with a PopupControlContentControl field that holds the
        /// content of a popup.
        /// </summary>
        protected ASPxPopupControl GeneralWindow;
        protected ASPxPopupControl ASPxPopupControl2;
        protected PopupControlContentControl PopupControlContentControl3;
        protected ASPxPopupControl GeneralWindowNoRefresh;
        protected PopupControlContentControl PopupControlContentControl2;
        protected ASPxPopupControl RightSideWindow_Docviewer;
        protected PopupControlContentControl PopupControlContentControl11;
        protected ASPxPopupControl PopupListGroup;
        protected PopupControlContentControl PopupControlContentControl16;
        protected ASPxPopupControl PopupNewListUser;
        protected PopupControlContentControl PopupControlContentControl15;
        protected ASPxPopupControl PopupEmailConfig;
        protected PopupControlContentControl PopupControlContentControl19;
        protected ASPxPopupControl RightSideWindow;
        protected PopupControlContentControl PopupControlContentControl1;
        protected ASPxPopupControl RightSideWindow_Notes;
        protected PopupControlContentControl PopupControlContentControl7;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;
        protected ASPxPopupControl WinMessage;
        protected PopupControlContentControl PopupControlContentControl9;
        protected ASPxPopupControl WinConfirmMessage;
        protected PopupControlContentControl PopupControlContentControl6;
        protected ASPxPopupControl ASPxPopupControl1;
        protected ASPxPopupControl popupAboutDVWindow;
        protected PopupControlContentControl PopupControlContentControl8;
        protected ASPxPopupControl ASPxPopupControl3;
        protected ASPxPopupControl popupControl;
        protected PopupControlContentControl PopupControlContentControl4;
        protected ASPxImage ASPxImage2;
        protected ASPxPopupControl ASPxPopupControl4;
        protected PopupControlContentControl PopupControlContentControl10;
        protected ASPxLabel lblUploadedFiles;
        protected ASPxLabel lblUploadedFileLength;
        protected ASPxProgressBar ASPxProgressBar2;
        protected ASPxLabel lblEstimatedTime;
        protected ASPxLabel lblSpeed;
        protected ASPxPopupControl ReportWindow;
        protected PopupControlContentControl PopupControlContentControl12;
        protected ASPxPopupControl lstReportSelection;
        protected PopupControlContentControl PopupControlContentControl13;
        protected ASPxLabel lblListReport;
        protected UpdatePanel pnlLookup;
        protected ASPxGridLookup GridLookup;
        protected ASPxGridLookup GridLookUpGroup;
        protected ASPxComboBox AssignPComboBox;
        protected ASPxGridLookup ASPxGridLookup1;
        protected ASPxSpinEdit versionSpinedit;
        protected ASPxButton lstOk;
        protected ASPxButton lstCancel;
        protected ASPxPopupControl GeneralWindowWFDesigner;
        protected PopupControlContentControl PopupControlContentControl14;
        protected ASPxPopupControl GeneralWindowEditDocument;
        protected PopupControlContentControl PopupControlContentControl17;
        protected ASPxPopupControl GeneralWindowSharedLink;
        protected PopupControlContentControl PopupControlContentControl18;
        protected ASPxPopupControl WFProcessWindow;
        protected PopupControlContentControl PopupControlContentControl20;
        protected ASPxPopupControl GeneralWindowTwoFA;
        protected PopupControlContentControl PopupControlContentControl21;
        protected ASPxPopupControl ASPxPopupControl5;
        protected PopupControlContentControl PopupControlContentControl22;
        protected ASPxLabel ASPxLabel4;
        protected ASPxLabel lblCurrentTheme;
        protected ASPxListBox lstTheme;
        protected ASPxLabel ASPxLabel5;
        protected ASPxButton btnChange;
        protected ASPxTextBox txtCopyLink;

        #endregion

        #region "Methods"

        #endregion

        #region "Events"

        /// <summary>
        /// OnInit runs before the page's Load stage, so the login check and the redirect below
        /// happen before any load-time handlers work with the controls.
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            // The base call comes first so the page's own initialization and its Init event still
            // run before the session checks.
            base.OnInit(e);
            try
            {
                // A visitor whose session has ended (Log out, idle, the explorer's tab closed) goes to the login page.
                Common.CheckUserLoginMain();
                // The as cast gives null when the session key is missing or holds a non-string, so
                // the comparison is then false and no exception is thrown. The match is exact and
                // case-sensitive, so "External.aspx" redirects but "external.aspx" does not.
                if ((Session["REDIRECTURL"] as string) == "External.aspx")
                {
                    // Sends the browser to External.aspx, so the rest of this page is not meant to
                    // be shown to that visitor.
                    Response.Redirect("External.aspx");
                }
            }
            catch (Exception ex)
            {
                // The exception is passed to Common.Error_Display and not rethrown, so OnInit
                // still finishes and the page lifecycle continues.
                Common.Error_Display(ex);
            }
        }
        #endregion
    }
}
