/*
 * Fills the web-manager form from several sources: Web.config keys read through
 * Program.getXmlNode, the local IIS configuration through Microsoft.Web.Administration's
 * ServerManager, and settings and connected users from the database through Program.objDB. The
 * constructor localizes the navigation tree. Load then fills every page in a fixed order inside
 * one try block, so an exception at any step skips all later steps and is only logged. The
 * ServerManager held in mgr is shared: the binding and port readers dispose the previous one and
 * replace it. The status reader opens and disposes its own manager instead.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Windows.Forms;
using DBOperation;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.LookAndFeel;
using Microsoft.Web.Administration;
using WebManager.Properties;
using System.Net;
using DevExpress.XtraEditors.Repository;
using DevExpress.Utils;
using DevExpress.Skins;
using DevExpress.XtraBars;
using brareRel;


namespace WebManager
{
    public partial class frmWebManager : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Starts true and is cleared only at the end of Load, after spSession has been given its
        /// Web.config value. If an earlier Load step throws, it stays true. In this file it is only
        /// written, never read.
        /// </summary>
        bool blnSpinFirstClick = true;

        /// <summary>
        /// Horizontal DPI scale. It stays 1 until Load copies ScaleDPI.ScaleFactorHorz into it, and
        /// Load only logs it.
        /// </summary>
        double scaleFactor = 1;

        /// <summary>
        /// Builds the designer controls first, because the tree loop below needs trMain's nodes. It
        /// then swaps the designer's English node captions for resource strings.
        /// </summary>
        public frmWebManager()
        {
            InitializeComponent();
            // The custom tab paint style is registered before the forced look-and-feel change, so
            // the repaint that change triggers can already use it.
            DevExpress.XtraTab.Registrator.PaintStyleCollection.DefaultPaintStyles.Add(new CustomSkinViewInfoRegistrator());
            LookAndFeelHelper.ForceDefaultLookAndFeelChanged();
            try
            {

                // Only top-level nodes are visited, and only column 0 is matched. A caption that
                // matches no case keeps its designer text. "Site" and "Site Information" both map
                // to the same resource string.
                foreach (DevExpress.XtraTreeList.Nodes.TreeListNode node1 in trMain.Nodes)
                {
                    switch (node1[0].ToString())
                    {
                        case "Configuration":
                            {
                                node1[0] = Resources.tcMain_node_config;
                                break;
                            }
                        case "Site":
                            {
                                node1[0] = Resources.tcMain_node_siteinformation;
                                break;
                            }
                        case "Connected Users":
                            {
                                node1[0] = Resources.tcMain_node_adv;
                                break;
                            }
                        case "Public Shares":
                            {
                                node1[0] = Resources.tcMain_node_share;
                                break;
                            }
                        case "Site Information":
                            {
                                node1[0] = Resources.tcMain_node_siteinformation;
                                break;
                            }
                        case "About":
                            {
                                node1[0] = Resources.tcMain_node_About;
                                break;
                            }
                        case "Help":
                            {
                                node1[0] = Resources.tcMain_node_Help;
                                break;
                            }
                        case "Personalize":
                            {
                                node1[0] = Resources.tcMain_node_Image;
                                break;
                            }
                    }

                }
            }
            catch (Exception ex)
            {
                // Any failure here is logged and construction still completes, so the form opens
                // with whatever captions were already replaced.
                Program.WriteLog(ex.ToString());
            }

        }

        /// <summary>
        /// Raw InstallbyUs text from Web.config. IIServiceTable compares it, ignoring case, with
        /// "TRUE" to decide whether the website row is added. It is null until Load sets it.
        /// </summary>
        private string installyByUs;
        private string strWebsiteName;
        private string strLocation;
        private string portNo;
        /// <summary>
        /// Parsed RemeberMe value from Web.config. It picks rdLogin's index: false gives 0, true
        /// gives 1.
        /// </summary>
        bool blnRemeberMe;
        /// <summary>
        /// Long-lived ServerManager shared across calls. getWebSitePortno and getWebsiteBindingInfo
        /// each dispose the current instance and store a new one.
        /// </summary>
        private ServerManager mgr = null;
        public RepositoryItemPictureEdit btnStart;
        public RepositoryItemPictureEdit btnStop;
        public RepositoryItemPictureEdit btnRestart;
        public RepositoryItemImageComboBox cmbIcon;
        private BarButtonItem mnuDDMMYYYY;
        private BarButtonItem mnuMMDDYYYY;
        private BarButtonItem mnuYYYYMMDD;
        private BarButtonItem mnuDD;
        private BarButtonItem mnuDDD;
        private BarButtonItem mnuMM;
        private BarButtonItem mnuMMM;
        private BarButtonItem mnuYY;
        private BarButtonItem mnuYYYY;
        private BarButtonItem BarSubTime;
        private BarButtonItem mnuHHmmss;
        private BarButtonItem mnuhhmmsstt;
        private BarButtonItem mnuHH;
        private BarButtonItem mnuhh1;
        private BarButtonItem mnuMinute;
        private BarButtonItem mnuss;
        private BarButtonItem mnutt;
        DataTable dtIndex;
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraTreeList.Columns.TreeListColumn col;
        private DevExpress.XtraEditors.TextEdit txtServerName;
        internal DevExpress.XtraEditors.LabelControl lblServerName;
        private DevExpress.XtraEditors.GroupControl grpServer;
        private DevExpress.XtraEditors.GroupControl groupControl1;
        private DevExpress.XtraGrid.GridControl gcWeb;
        public DevExpress.XtraGrid.Views.Grid.GridView gvWeb;
        internal DevExpress.XtraEditors.GroupControl grpOther;
        internal DevExpress.Utils.ImageCollection imgIIService;
        private DevExpress.XtraTab.XtraTabControl tcMain;
        private DevExpress.XtraTab.XtraTabPage tpConfiguration;
        private DevExpress.XtraTab.XtraTabPage tpAdvance;
        private DevExpress.XtraEditors.PanelControl pnlTree;
        private DevExpress.XtraEditors.PanelControl pnlTab;
        public DevExpress.XtraTreeList.TreeList trMain;
        internal DevExpress.XtraEditors.LabelControl labelControl1;
        internal DevExpress.XtraEditors.LabelControl lblPortNo;
        private DevExpress.XtraGrid.GridControl gcUser;
        public DevExpress.XtraGrid.Views.Grid.GridView gvUser;
        private DevExpress.XtraEditors.HyperLinkEdit hyperLinkEdit1;
        internal DevExpress.XtraEditors.PanelControl pnlIIS;
        internal DevExpress.XtraEditors.PictureEdit peNote;
        internal DevExpress.XtraEditors.LabelControl lblExistInstance;
        private DevExpress.XtraEditors.SimpleButton btnSrvChange;
        private DevExpress.XtraEditors.GroupControl groupControl2;
        private DevExpress.XtraEditors.LookUpEdit leCulture;
        internal DevExpress.XtraEditors.LabelControl labelControl6;
        private DevExpress.XtraEditors.SimpleButton btnCulture;
        internal DevExpress.XtraEditors.LabelControl labelControl10;
        private DevExpress.XtraEditors.SimpleButton btnFileSize;
        private DevExpress.XtraEditors.TextEdit txtFileSize;
        internal DevExpress.Utils.ImageCollection imgFolder;
        private DevExpress.XtraTab.XtraTabPage tpShare;
        internal DevExpress.XtraEditors.GroupControl groupControl3;
        private DevExpress.XtraGrid.GridControl gdShare;
        public DevExpress.XtraGrid.Views.Grid.GridView gvShare;
        private DevExpress.XtraEditors.SimpleButton btnCopy;
        private DevExpress.XtraEditors.SimpleButton btnDelete;
        private DevExpress.XtraEditors.SimpleButton btnEdit;
        private DevExpress.Utils.ToolTipController ttcShare;
        internal DevExpress.XtraEditors.SimpleButton btnLogout;
        private DevExpress.XtraTab.XtraTabPage tpSite;
        private DevExpress.XtraTab.XtraTabPage tpAbout;
        private DevExpress.XtraTab.XtraTabPage tpHelp;
        internal DevExpress.LookAndFeel.DefaultLookAndFeel DefaultLookAndFeel1;
        internal DevExpress.XtraEditors.GroupControl groupControl4;
        private DevExpress.XtraGrid.GridControl gcBinding;
        public DevExpress.XtraGrid.Views.Grid.GridView gvBinding;
        internal DevExpress.XtraEditors.LabelControl labelControl4;
        internal DevExpress.XtraEditors.LabelControl lblSiteLocation;
        internal DevExpress.XtraEditors.LabelControl labelControl5;
        internal DevExpress.XtraEditors.LabelControl lblSite;
        internal DevExpress.XtraEditors.LabelControl labelControl3;
        internal DevExpress.XtraEditors.LabelControl lblAppPool;
        internal DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.RadioGroup rdLogin;
        internal DevExpress.XtraEditors.LabelControl labelControl9;
        internal DevExpress.XtraEditors.LabelControl labelControl8;
        private DevExpress.XtraEditors.SpinEdit spSession;
        internal DevExpress.XtraEditors.LabelControl labelControl7;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        internal DevExpress.XtraEditors.GroupControl grphelp;
        internal DevExpress.XtraEditors.PictureEdit PictWhatsnew;
        internal DevExpress.XtraEditors.PictureEdit PictResources;
        internal DevExpress.XtraEditors.PictureEdit PictSupport;
        internal DevExpress.XtraEditors.PictureEdit PictFulltext;
        internal DevExpress.XtraEditors.PictureEdit PictClientHelp;
        internal DevExpress.XtraEditors.PictureEdit PictOnline;
        internal DevExpress.XtraEditors.LabelControl lblOnlineHelp;
        internal DevExpress.XtraEditors.LabelControl lblwhatsnew;
        internal DevExpress.XtraEditors.LabelControl lblSupport;
        internal DevExpress.XtraEditors.LabelControl lblResourcesHelp;
        internal DevExpress.XtraEditors.LabelControl lblFulltexhelp;
        internal DevExpress.XtraEditors.LabelControl lblClientHelp;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkWhatsnew;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkOthersRes;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkOpenSupportticket;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkFullText;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkClientConn;
        internal DevExpress.XtraEditors.HyperLinkEdit lnkOnlineHelp;
        internal DevExpress.XtraEditors.PanelControl pnlTitle;
        internal DevExpress.XtraEditors.LabelControl lblSelectedBar;
        private DevExpress.XtraEditors.PanelControl panelControl2;
        internal DevExpress.XtraEditors.PanelControl panelControl3;
        internal DevExpress.XtraEditors.LabelControl lblConfigure;
        private DevExpress.XtraEditors.PanelControl panelControl4;
        private DevExpress.XtraEditors.PanelControl panelControl6;
        private DevExpress.XtraEditors.PanelControl panelControl5;
        internal DevExpress.XtraEditors.PanelControl panelControl8;
        internal DevExpress.XtraEditors.LabelControl labelControl11;
        private DevExpress.XtraEditors.PanelControl panelControl7;
        private DevExpress.XtraEditors.PanelControl panelControl9;
        internal DevExpress.XtraEditors.PanelControl panelControl10;
        internal DevExpress.XtraEditors.LabelControl labelControl12;
        internal DevExpress.XtraEditors.PanelControl panelControl11;
        internal DevExpress.XtraEditors.LabelControl labelControl13;
        private DevExpress.XtraEditors.PanelControl panelControl12;
        private DevExpress.XtraEditors.PanelControl panelControl14;
        internal DevExpress.XtraEditors.PanelControl panelControl13;
        internal DevExpress.XtraEditors.LabelControl labelControl14;
        private DevExpress.XtraEditors.SpinEdit spMaxFile;
        internal DevExpress.XtraEditors.LabelControl labelControl15;
        private DevExpress.XtraEditors.GroupControl groupControl5;
        private DevExpress.XtraEditors.LabelControl lblAbout;
        private DevExpress.XtraEditors.PanelControl panelControl15;
        internal DevExpress.XtraEditors.PanelControl pnlDistributor;
        internal DevExpress.XtraEditors.PictureEdit PictureEdit1;
        internal DevExpress.XtraEditors.LabelControl labelControl17;
        private DevExpress.XtraEditors.GroupControl grpSiteInfo;
        private DevExpress.XtraEditors.GroupControl grpSiteURL;
        internal DevExpress.XtraEditors.LabelControl lblUrl;
        private DevExpress.XtraEditors.TextEdit txtSiteURL;
        private DevExpress.XtraEditors.TextEdit txtPort;
        internal DevExpress.XtraEditors.LabelControl lblPort;
        private DevExpress.XtraEditors.SimpleButton btnSiteUrlEdit;
        internal DevExpress.XtraEditors.LabelControl lblUrlTitle;
        private DevExpress.XtraEditors.PanelControl pnlSiteUrl;
        internal DevExpress.XtraEditors.SimpleButton btnRefreshUser;
        private DevExpress.XtraEditors.SimpleButton btnExtNodeName;
        private DevExpress.XtraEditors.TextEdit txtExNodeName;
        internal DevExpress.XtraEditors.LabelControl lblExterNode;
        private DevExpress.XtraTab.XtraTabPage tpImage;
        internal DevExpress.XtraEditors.PanelControl pnlImage;
        internal DevExpress.XtraEditors.LabelControl labelControl20;
        private DevExpress.XtraEditors.GroupControl groupControl6;
        internal DevExpress.XtraEditors.LabelControl labelControl19;
        private DevExpress.XtraEditors.SimpleButton btnFavBrowse;
        private DevExpress.XtraEditors.PictureEdit peFavIcon;
        internal DevExpress.XtraEditors.LabelControl labelControl18;
        private DevExpress.XtraEditors.SimpleButton btnLogoCancel;
        private DevExpress.XtraEditors.SimpleButton btnLogoApply;
        private DevExpress.XtraEditors.SimpleButton btnImgBrowse;
        internal DevExpress.XtraEditors.LabelControl labelControl16;
        private DevExpress.XtraEditors.PictureEdit peLogo;
        private DevExpress.XtraEditors.SimpleButton btnLoginLogoBrowse;
        private DevExpress.XtraEditors.PictureEdit peLoginLogo;
        internal DevExpress.XtraEditors.LabelControl labelControl21;
        private DevExpress.XtraEditors.SimpleButton btnClearConnection;
        internal DevExpress.XtraEditors.LabelControl labelControl25;
        private DevExpress.XtraEditors.ColorPickEdit clrPicker;
        private DevExpress.XtraEditors.SimpleButton btnLoginBackground;
        private DevExpress.XtraEditors.SimpleButton btnShareBrowseBG;
        private DevExpress.XtraEditors.PictureEdit peShareBG;
        internal DevExpress.XtraEditors.LabelControl labelControl24;
        private DevExpress.XtraEditors.SimpleButton btnShareBrowseToolbar;
        private DevExpress.XtraEditors.PictureEdit peShareToolbar;
        internal DevExpress.XtraEditors.LabelControl labelControl23;
        private DevExpress.XtraEditors.SimpleButton btnShareBrowse;
        private DevExpress.XtraEditors.PictureEdit peShare;
        internal DevExpress.XtraEditors.LabelControl labelControl22;
        private DevExpress.XtraEditors.LabelControl lblLogin;
        private DevExpress.XtraEditors.LabelControl lblSharedLink;
        private DevExpress.XtraEditors.SimpleButton btnSharedLinkBG;
        private DevExpress.XtraEditors.ColorPickEdit clrPickerSharedLink;
        internal DevExpress.XtraEditors.LabelControl lblShareLinkBG;
        private System.Windows.Forms.Panel Neverusethispanel;
        private DevExpress.XtraEditors.GroupControl groupControl7;
        private DevExpress.XtraEditors.CheckEdit chkPublicShare;
        private DevExpress.XtraEditors.TextEdit txtWatermark;
        private DevExpress.XtraEditors.RadioGroup rdgWatermarkpdf;
        internal DevExpress.XtraEditors.LabelControl lblwatermark;
        private DevExpress.XtraEditors.SimpleButton btnPublicshare;
        private DevExpress.XtraEditors.DropDownButton btnWaterMarkValues;
        private DevExpress.XtraBars.PopupMenu popupMenu1;
        private DevExpress.XtraBars.BarSubItem BarSubIndex;
        private DevExpress.XtraBars.BarSubItem barSubDate;
        private DevExpress.XtraBars.BarSubItem barsubtime;
        private DevExpress.XtraBars.BarButtonItem tbtnDocsVers;
        private DevExpress.XtraBars.BarButtonItem tbtnDocStatus;
        private DevExpress.XtraBars.BarManager barManager1;
        private DevExpress.XtraBars.BarDockControl barDockControlTop;
        private DevExpress.XtraBars.BarDockControl barDockControlBottom;
        private DevExpress.XtraBars.BarDockControl barDockControlLeft;
        private DevExpress.XtraBars.BarDockControl barDockControlRight;
        #region "  Control / Window Load  "

        /// <summary>
        /// The steps depend on order. FillIcon and the Web.config reads run before the grids are
        /// built, because IIServiceTable reads installyByUs. spSession is filled before
        /// blnSpinFirstClick is cleared. A failure such as a non-numeric MaxFileCount stops every
        /// later step, including the culture list and tab selection.
        /// </summary>
        private void frmWebManager_Load(object sender, EventArgs e)
        {
            try {
                scaleFactor = ScaleDPI.ScaleFactorHorz;
                // Limits the color picker to custom colors with no web, system or web-safe
                // palettes, and to opaque colors.
                clrPicker.Properties.ShowCustomColors = true;
                clrPicker.Properties.ShowWebColors = false;
                clrPicker.Properties.ShowSystemColors = false;
                clrPicker.Properties.ShowWebSafeColors = false;
                clrPicker.Properties.ColorDialogOptions.AllowTransparency = false;
                clrPicker.Properties.ColorDialogOptions.ShowMakeWebSafeButton = false;
                Program.LoadApplicationIcon(this);

                // Runs before the reads below, each of which builds its path from Program.appPath
                // plus "\Web.config".
                Program.Applocation();
                FillIcon();
                txtServerName.Text = Program.getXmlNode("add", "DocsServer", (Program.appPath) + "\\Web.config");
                installyByUs = Program.getXmlNode("add", "InstallbyUs", (Program.appPath) + "\\Web.config");
                strLocation = Program.getXmlNode("add", "AppPath", (Program.appPath) + "\\Web.config");
                // The pool label shows the fixed pool name, the same one IIServiceTable and
                // getServiceStatus look up. It is not read from IIS.
                lblAppPool.Text = "MelranexAppPool";
                lblSiteLocation.Text = strLocation;

                // Replaces mgr with a fresh ServerManager as a side effect, before the service
                // grid is built.
                getWebsiteBindingInfo(Program.WebSiteName);
                // the application pool's and the site's rows of the service grid (Start/Stop/Restart)
                IISConfiguration();

                // "-1" is treated as no stored value. In that case lblSite is cleared and
                // txtSiteURL keeps whatever text it already had. A null scalar would throw on
                // ToString and end Load here.
                string Val = Program.objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                if (Val != "-1")
                {
                    txtSiteURL.Text = Val;
                    lblSite.Text = Val;
                }
                else
                {
                    lblSite.Text = "";
                }
                // MaxSize is stored in bytes and shown in megabytes with float division. For
                // example, 52428800 / 1024 / 1024 gives "50", and 1572864 gives "1.5".
                long size = Convert.ToInt64(Program.getXmlNode("add", "MaxSize", (Program.appPath) + "\\Web.config"));
                txtFileSize.Text = Convert.ToString(size / 1024f / 1024f);
                spMaxFile.Value = Convert.ToInt32(Program.getXmlNode("add", "MaxFileCount", (Program.appPath) + "\\Web.config"));
                // Reads the value stored under the sessionState element for the "InProc" key.
                // Convert.ToDecimal throws on text that is not numeric.
                spSession.Value = Convert.ToDecimal(Program.getXmlNode("sessionState", "InProc", (Program.appPath) + "\\Web.config"));
                // Cleared only after all three numeric fields above were set without error.
                blnSpinFirstClick = false;
                // Convert.ToBoolean accepts "true" or "false" in any letter case. Other text
                // throws, which skips the rest of Load.
                blnRemeberMe = Convert.ToBoolean(Program.getXmlNode("add", "RemeberMe", (Program.appPath) + "\\Web.config"));
                if (!blnRemeberMe)
                {
                    rdLogin.SelectedIndex = 0;
                }
                else
                {
                    rdLogin.SelectedIndex = 1;
                }
                // PopulateColumns has to run after DataSource, ValueMember and DisplayMember are
                // set. Only then do the "COUNTRY" and "CODE" columns exist for the caption lines
                // that follow.
                leCulture.Properties.DataSource = bindCulture();
                leCulture.Properties.ValueMember = "CODE";
                leCulture.Properties.DisplayMember = "COUNTRY";
                leCulture.Properties.PopulateColumns();
                leCulture.Properties.Columns["COUNTRY"].Caption = "Country";
                leCulture.Properties.Columns["CODE"].Caption = "Code";
                // Picks the tab whose Tag is "SITE", ignoring case. If none matches, the
                // designer's selected tab stays.
                selectTab("SITE");


                Program.WriteLog("ScaleFactor:" + scaleFactor.ToString());
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Binds the service grid, then sets up its columns by the names IIServiceTable creates.
        /// Renaming a column there means changing the lookups here too. Any failure, such as a
        /// missing column, is logged and leaves the grid partly set up.
        /// </summary>
        public void IISConfiguration()
        {
            try
            {


                gcWeb.DataSource = IIServiceTable();

                // Name and Status are read-only. The three image columns stay editable, so their
                // cells can be clicked.
                gvWeb.Columns["Name"].OptionsColumn.AllowEdit = false;
                gvWeb.Columns["Status"].OptionsColumn.AllowEdit = false;
                gvWeb.Columns["Start"].OptionsColumn.AllowEdit = true;
                gvWeb.Columns["Stopped"].OptionsColumn.AllowEdit = true;
                gvWeb.Columns["Restart"].OptionsColumn.AllowEdit = true;



                gvWeb.Columns["Name"].Caption = Resources.frmServer_gvServices_ColName_Cap;
                gvWeb.Columns["Status"].Width = 75;
                gvWeb.Columns["Status"].Caption = Resources.Grid_Cap_Status;
                // The three action columns are 8 wide with no caption and show only an image.
                // Their tooltips carry the meaning instead.
                gvWeb.Columns["Start"].Width = 8;
                gvWeb.Columns["Start"].OptionsColumn.ShowCaption = false;
                gvWeb.Columns["Start"].ToolTip = Resources.Grid_column_tooltip_start;
                gvWeb.Columns["Stopped"].Width = 8;
                gvWeb.Columns["Stopped"].OptionsColumn.ShowCaption = false;
                gvWeb.Columns["Stopped"].ToolTip = Resources.Grid_column_tooltip_stop;
                gvWeb.Columns["Restart"].Width = 8;
                gvWeb.Columns["Restart"].OptionsColumn.ShowCaption = false;
                gvWeb.Columns["Restart"].ToolTip = Resources.Grid_column_tooltip_restart;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        /// <summary>
        /// Always adds the application pool row first. The website row is added only when
        /// installyByUs equals "TRUE", ignoring case. On any exception it logs and returns null,
        /// for example when installyByUs is still null before Load has read it.
        /// </summary>
        public DataTable IIServiceTable()
        {
            try
            {
                DataRow servicesRow = null;
                // The three action columns are typed Object because each cell holds an Image taken
                // from imgIIService, not text.
                DataColumn[] colservice = {new DataColumn("Name", System.Type.GetType("System.String")),
                                              new DataColumn("Status", System.Type.GetType("System.String")),
                                              new DataColumn("Start", System.Type.GetType("System.Object")),
                                              new DataColumn("Stopped", System.Type.GetType("System.Object")),
                                        new DataColumn("Restart",System.Type.GetType("System.Object"))};

                DataTable dtw = new DataTable();
                dtw.Columns.AddRange(colservice);

                string app = getServiceStatus("MelranexAppPool");
                servicesRow = dtw.NewRow();
                servicesRow["Name"] = "MelranexAppPool";
                // Only a state of exactly "STARTED", ignoring case, counts as running. Every other
                // state shows as stopped, including "Starting", "Stopping" and the "" that
                // getServiceStatus returns on failure. Example: "Started" becomes "STARTED", so
                // the running status and its icon pair are used.
                if (app.ToUpper() == "STARTED")
                {
                    servicesRow["Status"] = Resources.ServiceStatus_Running;
                    servicesRow["Start"] = imgIIService.Images[10];
                    servicesRow["Stopped"] = imgIIService.Images[7];
                }
                else
                {
                    servicesRow["Status"] = Resources.ServiceStatus_Stopped;
                    servicesRow["Start"] = imgIIService.Images[6];
                    servicesRow["Stopped"] = imgIIService.Images[12];
                }
                // The restart image does not depend on the state.
                servicesRow["Restart"] = imgIIService.Images[8];
                dtw.Rows.Add(servicesRow);

                // installyByUs is null until Load reads Web.config. Calling this before then
                // throws here, and the method returns null.
                if (installyByUs.ToUpper() == "TRUE")
                {
                    // The same state test as the pool row, applied to the site named by
                    // Program.WebSiteName.
                    string sts = getServiceStatus(Program.WebSiteName);
                    servicesRow = dtw.NewRow();
                    servicesRow["Name"] = Program.WebSiteName;
                    if (sts.ToUpper() == "STARTED")
                    {
                        servicesRow["Status"] = Resources.ServiceStatus_Running;
                        servicesRow["Start"] = imgIIService.Images[10];
                        servicesRow["Stopped"] = imgIIService.Images[7];
                    }
                    else
                    {
                        servicesRow["Status"] = Resources.ServiceStatus_Stopped;
                        servicesRow["Start"] = imgIIService.Images[6];
                        servicesRow["Stopped"] = imgIIService.Images[12];
                    }
                    servicesRow["Restart"] = imgIIService.Images[8];
                    dtw.Rows.Add(servicesRow);
                }
                return dtw;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Returns the IIS state name of the website or the application pool. Names are compared
        /// without regard to case. Returns "" when the name matches neither of those two, when no
        /// such site or pool exists, or on an error. Each call reads through its own ServerManager
        /// and disposes it; mgr, which the Start/Stop/Restart handlers are still using, is left alone.
        /// </summary>
        public string getServiceStatus(string ServiceName)
        {
            try
            {

                using (ServerManager sm = new ServerManager())
                {
                // The website name is tested first. If the site had the same name as the pool,
                // only the sites collection would be searched.
                if (ServiceName.ToUpper() == Program.WebSiteName.ToUpper())
                {
                    foreach (Microsoft.Web.Administration.Site site1 in sm.Sites)
                    {
                        if (site1.Name.ToUpper() == ServiceName.ToUpper())
                        {
                            // State's enum name is returned as text, for example "Started" or
                            // "Stopped". IIServiceTable compares that text after ToUpper.
                            var x = site1.State;
                            return x.ToString();
                        }
                    }

                }
                else if (ServiceName.ToUpper() == "MelranexAppPool".ToUpper())
                {
                    foreach (ApplicationPool apppool in sm.ApplicationPools)
                    {
                        if (apppool.Name.ToUpper() == ServiceName.ToUpper())
                        {
                            var x = apppool.State;
                            return x.ToString();
                        }
                    }

                }
                return "";
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
                return "";
            }
        }



        /// <summary>
        /// Selects the first page whose Tag matches tag, ignoring case, and stops there. A page
        /// with a null Tag throws during the scan, and that is logged, leaving the selection
        /// unchanged.
        /// </summary>
        public void selectTab(string tag)
        {
            try
            {
                foreach (DevExpress.XtraTab.XtraTabPage page in this.tcMain.TabPages)
                {
                    if (page.Tag.ToString().ToUpper() == tag.ToUpper())
                    {
                        this.tcMain.SelectedTabPage = page;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }
        /// <summary>
        /// Writes the port of the matching site into lblPortNo. The loop overwrites the label for
        /// each binding, so it ends with the last binding's port. With bindings on 80 then 443 it
        /// shows "443". If no site matches, the label is left as it was.
        /// </summary>
        public void getWebSitePortno()
        {
            try
            {
                // The old manager is disposed before a new one is stored, so only one shared
                // instance stays open.
                if (mgr != null) mgr.Dispose();
                mgr = new ServerManager();
                foreach (Microsoft.Web.Administration.Site site1 in mgr.Sites)
                {
                    if (site1.Name.ToUpper() == Program.WebSiteName.ToUpper())
                    {
                        foreach (Microsoft.Web.Administration.Binding binding in site1.Bindings)
                        {
                            lblPortNo.Text = binding.EndPoint.Port.ToString();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        public void getWebsiteBindingInfo(string websiteName)
        {
            try
            {
                DataTable dtWeb = new DataTable();
                DataRow dRow = null;
                DataColumn[] cols = { new DataColumn("Site Name", System.Type.GetType("System.String")),
                                              new DataColumn("Port", System.Type.GetType("System.String"))};
                dtWeb.Columns.AddRange(cols);
                // Same dispose-and-replace step as in getWebSitePortno, so mgr afterwards refers
                // to this new manager.
                if (mgr != null) mgr.Dispose();
                mgr = new ServerManager();
                foreach (Microsoft.Web.Administration.Site site1 in mgr.Sites)
                {
                    if (site1.Name.ToUpper() == websiteName.ToString().ToUpper())
                    {
                        foreach (Microsoft.Web.Administration.Binding binding in site1.Bindings)
                        {
                            dRow = dtWeb.NewRow();
                            dRow["Site Name"] = binding.Protocol.ToString() + "://" + binding.Host.ToString();
                            dRow["Port"] = binding.EndPoint.Port.ToString();
                            dtWeb.Rows.Add(dRow);
                        }
                    }
                }
                // Columns are then set by index. 0 and 1 follow the order of cols above, so
                // reordering cols changes which column gets which width and caption.
                gcBinding.DataSource = dtWeb;
                gvBinding.Columns[0].Width = 370;
                gvBinding.Columns[1].Width = 50;
                gvBinding.Columns[0].Caption = Resources.frmWebManager_gvBinding_col0_cap;
                gvBinding.Columns[1].Caption = Resources.frmWebManager_gvBinding_col1_cap;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }

        }
        #endregion

        #region "  Refresh Info  "
        /// <summary>
        /// Binds the first table returned for "WEBCONNECTEDUSERS" and then sets up columns by name.
        /// If one expected column is missing, a NullReferenceException is logged and the remaining
        /// captions and widths are not applied.
        /// </summary>
        public void getConnectedUser()
        {
            try
            {
                DataSet Ds = Program.objDB.cmdDataset("WEBCONNECTEDUSERS");
                gcUser.DataSource = Ds.Tables[0];
                gvUser.Columns["USERNAME"].Caption = Resources.frmServer_gvUserList_Col0_Cap;
                gvUser.Columns["IPADDRESS"].Caption = Resources.frmServer_gvUserList_Col2_Cap;
                gvUser.Columns["LOGINTIME"].Caption = Resources.frmServer_gvUserList_Col3_Cap;
                // A VisibleIndex of -1 hides USERID and COMPUTERNAME from the grid while keeping
                // them in the bound table.
                gvUser.Columns["USERID"].VisibleIndex = -1;
                gvUser.Columns["COMPUTERNAME"].VisibleIndex = -1;
                gvUser.Columns["LOGINFROM"].Caption = Resources.frmServer_gvUserList_Col4_Cap;
                gvUser.Columns["LOGINTIME"].DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
                // "g" is the general short date plus short time pattern of the current culture.
                gvUser.Columns["LOGINTIME"].DisplayFormat.FormatString = "g";
                gvUser.Columns["USERNAME"].Width = 200;
                gvUser.Columns["IPADDRESS"].Width = 70;
                gvUser.Columns["LOGINTIME"].Width = 70;
                gvUser.Columns["LOGINFROM"].Width = 60;
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }
        #endregion

    }
}
