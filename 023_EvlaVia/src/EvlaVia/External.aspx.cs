/*
 * Runs the page where external users browse documents. A folder tree in DevExpress virtual mode
 * chooses what fills a grid of files and folders. Picking a row loads that document into one of
 * several preview viewers. The grid's current rows are cached in Session["GridData"]: tree-driven
 * fills write the cache, and rebinds, grid callbacks and the PDF size check read it. Client
 * actions arrive as postbacks or callbacks with text commands, often '##'-delimited. Preview state
 * (viewer type, file id and name, content stream) goes into session so Page_Init can rebuild the
 * viewers on later callbacks.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Data;
using DevExpress.Web.ASPxTreeList;
using JalraVex;
using DevExpress.Data;
using System.Data.SqlClient;
using System.Drawing;
using DBOperation;
using DevExpress.Web;
using DevExpress.Spreadsheet;
using DevExpress.XtraRichEdit;
using EvlaVia.Controls;
using EvlaVia.Classes;
using System.Web.Services;
namespace EvlaVia
{
    /// <summary>
    /// Handlers are wired from markup. Instance fields such as Nodes, objDB and htTabCollection
    /// live for one request only, so anything needed by a later request is kept in Session instead.
    /// </summary>
    public class External : System.Web.UI.Page
    {
        #region member variable
        /// <summary>
        /// Read only on the first GET, to decide the value of Session["IsBrowseFromWindow"].
        /// </summary>
        private string userAgent;
        /// <summary>
        /// Node data from the latest tree query, keyed by node id; each inner dictionary holds
        /// NODEID, NODETEXT, ICON, PATH, SEID and HASCHILD. VirtualModeCreateChildren fills it and
        /// VirtualModeNodeCreating reads it, so the two must run in that order for the same parent.
        /// </summary>
        Dictionary<string, Dictionary<string, string>> Nodes;
        /// <summary>
        /// Database helper that FileDetails, the folder zip and cbpdf_Callback each replace with a
        /// fresh connection and close when done. A method must be finished with it before calling
        /// another method that reassigns it.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// Entry name of the zip item currently written by the parameterless ZipAllFiles.
        /// </summary>
        String fileName;
        /// <summary>
        /// Session key under which a user-chosen grid page size survives between requests; the text
        /// is used only as a key.
        /// </summary>
        private const string PageSizeSessionKey = "ed5e843d-cff7-47a7-815e-832923f7fb09";
        /// <summary>
        /// Pixel amounts subtracted from the client-reported preview height for the rich text and
        /// spreadsheet viewers; msgHt and pdfHt, declared near cbpdf_Callback, do the same for the
        /// email and generic viewers.
        /// </summary>
        private int rtfHt;
        private int xlsHt;
        /// <summary>
        /// Gets or sets the size of the grid page.
        /// </summary>
        /// <value>
        /// The size of the grid page.
        /// </value>
        protected int GridPageSize
        {
            // Returns the pager's configured size until a PAGESIZE## grid callback stores one. The
            // stored value is cast to int, so nothing else may write a different type under this
            // key.
            get
            {
                if (Session[PageSizeSessionKey] == null)
                    return GrdMain.SettingsPager.PageSize;
                return (int)Session[PageSizeSessionKey];
            }
            set { Session[PageSizeSessionKey] = value; }
        }
        /// <summary>
        /// Holds the clsFileStream of the document being previewed, keyed by file id, through
        /// AddHashTable; a new table comes with each page instance.
        /// </summary>
        private Hashtable htTabCollection = new Hashtable();

        #endregion
        #region controls
        /// <summary>
        /// Fields in this region are bound by name to the controls declared in the page markup, so
        /// a rename must be made in both places.
        /// </summary>
        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected HiddenField hdnMainIdleTime;
        protected HiddenField hdnChkAll;
        protected HiddenField hdnshowdocviewer;
        protected HiddenField hdndocviewerwidth;
        protected ASPxLoadingPanel lpProcess;
        protected ASPxGlobalEvents ASPxGlobalEvents1;
        protected ASPxCallback callbackMain;
        protected ASPxHiddenField xlsSize;
        protected ASPxSplitter ASPxSplitter1;
        protected SplitterContentControl SplitterContentControl1;
        protected ASPxPanel ASPxPanel1;
        protected PanelContent PanelContent1;
        protected UpdatePanel UPToolbar;
        protected ImageButton ImageButton1;
        protected ASPxMenu ToolbarMain;
        protected ASPxMenu ASPxMenu1;
        protected ASPxButton ASPxButton1;
        protected SplitterContentControl SplitterContentControl3;
        protected UpdatePanel UPMainTree;
        protected ASPxTreeList TreeMain;
        protected SplitterContentControl SplitterContentControl5;
        protected SplitterContentControl SplitterContentControl7;
        protected UpdatePanel UPMainTabs;
        protected ASPxGridView GrdMain;
        protected HiddenField hdnAppMode;
        protected HiddenField hdnSection;
        protected ASPxLoadingPanel lpMainGrid;
        protected SplitterContentControl SplitterContentControl2;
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
        protected XLSViewer xlsviewer1;
        protected RTFViewerNew rtfviewernew1;
        protected GDViewer gdviewer1;
        protected dvEmailReader dvemailreader1;
        protected PDFViewer pdfviewer1;
        protected SplitterContentControl SplitterContentControl9;
        protected SplitterContentControl SplitterContentControl10;
        protected SplitterContentControl SplitterContentControl11;
        protected SplitterContentControl SplitterContentControl12;
        protected UpdatePanel UpFooter;
        protected ASPxLabel stbarLic;
        protected ASPxLabel stbarUser;
        protected UpdatePanel uptMenuGrid;
        protected ASPxPopupMenu ContextMenuMainGrid;
        protected ASPxPopupMenu ContextMenuEmptyGrid;
        protected ASPxPopupControl GeneralWindow;
        protected PopupControlContentControl PopupControlContentControl1;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;
        protected ASPxPopupControl WinMessage;
        protected PopupControlContentControl PopupControlContentControl9;
        protected ASPxPopupControl WinConfirmMessage;
        protected PopupControlContentControl PopupControlContentControl6;
        protected ASPxPopupControl popupAboutDVWindow;
        protected PopupControlContentControl PopupControlContentControl8;
        protected ASPxPopupControl GeneralWindowNoRefresh;
        protected PopupControlContentControl PopupControlContentControl2;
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
        protected ASPxPopupControl ExternalHelp;
        protected PopupControlContentControl PopupControlContentControl7;
        protected ASPxPopupControl ASPxPopupControl1;
        protected PopupControlContentControl PopupControlContentControl3;
        protected ASPxTextBox txtCopyLink;
        #endregion
        #region Events

        /// <summary>
        /// Handles the Init event of the External control.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs" /> object that contains the event data.</param>
        protected override void OnInit(EventArgs e)
        {
            // The base call runs first so page-level Init handlers such as Page_Init fire.
            // Sessions marked for Main.aspx are then sent there instead of this page.
            base.OnInit(e);
            try
            {
                if (Session["REDIRECTURL"] == "Main.aspx")
                {
                    Response.Redirect("Main.aspx");
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the Load event of the Page control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {

                // First GET: checks the login, records the browser kind, loads user settings and
                // fills the grid. Postbacks instead branch on the posted event argument.
                if (!IsPostBack)
                {

                    // No user settings table in session means no signed-in user. The visitor goes
                    // back to the start page and nothing else here is prepared.
                    if (System.Web.HttpContext.Current.Session["dtUserSetting"] == null)
                    {
                        Response.Redirect("Default.aspx");
                        return;

                    }
                    userAgent = Request.UserAgent;

                    // Only a match after the first character counts (IndexOf > 0).
                    // HtmlDataCellPrepared and HtmlRowCreated read this flag and add their client
                    // handlers only when it is false.
                    if (userAgent.IndexOf("Windows NT") > 0)
                    {
                        Session["IsBrowseFromWindow"] = true;
                    }
                    else
                    {
                        Session["IsBrowseFromWindow"] = false;
                    }

                    mainmodule.ConnectionString = Common.GetConnStr();
                    //Set column filter and folder color settings
                    JalraVex.MelranexUserSettings.UserSettings clsUserSettings = new JalraVex.MelranexUserSettings.UserSettings(clsAppSetting.ApplicationSetting.UserID, JalraVex.MelranexUserSettings.UserSettings.UseAt.Desktop);
                    // Later handlers (CLOSEPREVIEW, RESIZERIGHTPANEL) read and change this same
                    // session object. It must be stored before the tag values below are read back
                    // through the session.
                    System.Web.HttpContext.Current.Session["objUserSettings"] = clsUserSettings;

                    // The toolbar's second item is disabled on the client when the page first
                    // renders.
                    ToolbarMain.Items[1].ClientEnabled = false;
                    GrdMain.ControlStyle.BackColor = Color.White;
                    DevExpress.Web.ASPxWebControl.RegisterBaseScript(this);
                    hdnMainIdleTime.Value = ((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.IdleTime, null).ToString();

                    // The preview flag is stored as a number and converted Int16 -> Boolean ->
                    // upper-case text. A stored 1 becomes "TRUE" and 0 becomes "FALSE", which is
                    // the exact text compared just below.
                    hdnshowdocviewer.Value = Convert.ToBoolean(Convert.ToInt16(((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ShowDocumentPreview, null))).ToString().ToUpper(Common.getculture());
                    hdndocviewerwidth.Value = (((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DocViewerWidth, null)).ToString();
                    // The first SetPanelSize argument is fixed. rtPanelWidth stays 0 unless the
                    // preview is on and the saved width parses; a saved "350" yields the script
                    // SetPanelSize(280,350);.
                    double rtPanelWidthpc = 280;
                    double rtPanelWidth = 0;
                    if (hdnshowdocviewer.Value == "TRUE")
                    {
                        if (!String.IsNullOrEmpty(hdndocviewerwidth.Value))
                        {
                            Double.TryParse(hdndocviewerwidth.Value, out rtPanelWidth);
                        }
                    }
                    // Saved column widths for the external user are loaded before the grid's
                    // columns and data are built; grouping is switched off after the fill.
                    ClsGrid clsGrid = new ClsGrid();
                    clsGrid.getColWidth_External_User();
                    clsGrid.FillMelranex_External_User(GrdMain);
                    GrdMain.SettingsBehavior.AllowGroup = false;
                    stbarLic.Text = GetLicenseInfo();
                    stbarUser.Text = Resources.Resource.Grid_Cap_User + ": " + clsAppSetting.ApplicationSetting.UserName;
                    // The page starts with the no-preview message, and any preview ids left in
                    // session are cleared.
                    SetNoPreview();

                    // Keeps only the text after the last '/', so a referrer ending in
                    // /app/Login.aspx?x=1 stores "Login.aspx?x=1". Without a referrer the earlier
                    // value is left in place.
                    if (Request.UrlReferrer != null)
                        clsAppSetting.ApplicationSetting.postBackURL = Request.UrlReferrer.ToString().Substring(Request.UrlReferrer.ToString().LastIndexOf("/") + 1);

                    UPMainTabs.Update();

                    // InvariantCulture keeps the decimal separator as '.', so the generated script
                    // is valid whatever the server culture. As a startup script it runs once the
                    // page's elements exist.
                    string sJsCode1 = string.Format(System.Globalization.CultureInfo.InvariantCulture, "SetPanelSize({0},{1});", rtPanelWidthpc, rtPanelWidth);
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "testFunction", sJsCode1, true);

                }
                else
                {
                    // Request[postEventArgumentID] is the posted __EVENTARGUMENT value.
                    // "FillGrid##" loads the focused folder's contents, logs a Viewed audit entry,
                    // caches the data, clears row focus and the preview, then asks the client to
                    // resize the grid.
                    if (Request[postEventArgumentID] == "FillGrid##")
                    {
                        ClsGrid clsGrid = new ClsGrid();
                        clsGrid.FillGrid_External(GrdMain, TreeMain.FocusedNode);

                        // The audit entry uses the focused tree node's key as the folder
                        // reference.
                        Common.AddEvent(TreeMain.FocusedNode.Key.ToString(), AuditEvent.Viewed, "", AuditAccess.Access, (int)AuditRefType.FOLDER);


                        // RefreshGridFromSession, GrdMain_DataBinding and the PDF size check read
                        // this cache, so it must be replaced whenever the grid is refilled.
                        Session["GridData"] = GrdMain.DataSource;
                        GrdMain.FocusedRowIndex = -1;

                        SetNoPreview();
                        UPMainTabs.Update();

                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "AdjustGridSize();", true);
                    }

                    else if (Request[postEventArgumentID].Contains("CLOSEPREVIEW"))
                    {
                        ((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).ExtShowDocumentPreview = false;
                        ((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ShowDocumentPreview, false);
                        // With the preview turned off in the session settings above, the grid is
                        // rebound from the cached table and its selection cleared.
                        RefreshGridFromSession();


                    }
                    else
                    {
                        // Any other postback. Templates assigned in code are not kept between
                        // requests, so the icon template and the check-box column header are
                        // attached again before the grid renders.
                        ClsGrid clsGrid = new ClsGrid();
                        clsGrid.CreateIconTemplate(GrdMain, "EXTERNAL");
                        GrdMain.Columns["CHKBOX"].HeaderTemplate = new addCheckBox();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }


        }

        /// <summary>
        /// Handles the VirtualModeCreateChildren event of the TreeMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxTreeList.TreeListVirtualModeCreateChildrenEventArgs" /> instance containing the event data.</param>
        protected void TreeMain_VirtualModeCreateChildren(object sender, TreeListVirtualModeCreateChildrenEventArgs e)
        {
            try
            {
                ASPxTreeList list = (ASPxTreeList)sender;
                // A null NodeObject means the tree is asking for its top level. Key "0" loads
                // drawers, and any other key loads the folders under that node.
                if (e.NodeObject == null)
                {
                    Nodes = new ClsTree().GetMainNodes_External();
                    // Only node ids are handed back as children. VirtualModeNodeCreating then
                    // turns each id into a node by looking it up in Nodes, so Nodes must still
                    // hold this result set.
                    string[] Gids = new string[Nodes.Count];
                    int i = 0;
                    foreach (var item in Nodes)
                    {
                        Gids[i] = item.Value["NODEID"];
                        i++;
                    }
                    e.Children = Gids;
                }
                else if (e.NodeObject.ToString() == "0")
                {
                    Nodes = new ClsTree().GetDrawers_External();
                    string[] Gids = new string[Nodes.Count];
                    int i = 0;
                    foreach (var item in Nodes)
                    {
                        Gids[i] = item.Value["NODEID"];
                        i++;
                    }
                    e.Children = Gids;
                }
                else
                {
                    // The parent node must already exist in the tree. The PATH and SEID values
                    // stored when it was created are passed to the folder query.
                    TreeListNode Node = TreeMain.FindNodeByKeyValue(e.NodeObject.ToString());
                    Nodes = new ClsTree().GetFolders_External(e.NodeObject.ToString(), Node.GetValue("PATH").ToString(), Node.GetValue("SEID").ToString());
                    string[] Gids = new string[Nodes.Count];
                    int i = 0;
                    foreach (var item in Nodes)
                    {
                        Gids[i] = item.Value["NODEID"];
                        i++;
                    }
                    e.Children = Gids;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the VirtualModeNodeCreating event of the TreeMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxTreeList.TreeListVirtualModeNodeCreatingEventArgs" /> instance containing the event data.</param>
        protected void TreeMain_VirtualModeNodeCreating(object sender, TreeListVirtualModeNodeCreatingEventArgs e)
        {
            try
            {
                // The node key is the id text. The dictionary lookup throws if that id is not in
                // the latest Nodes set, and the catch reports it.
                e.NodeKeyValue = e.NodeObject.ToString();
                Dictionary<string, string> Info = Nodes[e.NodeKeyValue.ToString()];
                // Only the exact text "True" gives a node children. Any other value, such as
                // "False" or "true", makes it a leaf with nothing to expand.
                e.IsLeaf = Info["HASCHILD"] != "True";
                e.SetNodeValue("NODETEXT", Info["NODETEXT"]);
                e.SetNodeValue("ICON", Info["ICON"]);
                e.SetNodeValue("NODEID", Info["NODEID"]);
                e.SetNodeValue("PATH", Info["PATH"]);
                e.SetNodeValue("SEID", Info["SEID"]);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the VirtualModeNodeCreated event of the TreeMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxTreeList.TreeListVirtualNodeEventArgs" /> instance containing the event data.</param>
        protected void TreeMain_VirtualModeNodeCreated(object sender, TreeListVirtualNodeEventArgs e)
        {
            try
            {
                // Nodes at level 1, the first level below the root, are expanded as soon as they
                // are created.
                if (e.Node.Level == 1)
                {
                    e.Node.Expanded = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the CustomCallback event of the TreeMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxTreeList.TreeListCustomCallbackEventArgs" /> instance containing the event data.</param>
        protected void TreeMain_CustomCallback(object sender, TreeListCustomCallbackEventArgs e)
        {
            try
            {
                // e.Argument is the key of the node to select. If that node is not loaded,
                // collapsing and re-expanding the focused node makes the virtual tree rebuild its
                // children, and the lookup is tried again.
                TreeListNode node = null;
                node = TreeMain.FindNodeByKeyValue(e.Argument);
                if (node == null)
                {
                    TreeMain.FocusedNode.Expanded = false;
                    TreeMain.FocusedNode.Expanded = true;
                    node = TreeMain.FindNodeByKeyValue(e.Argument);
                }
                if (node != null)
                {
                    // Focusing and toggling the found node reloads its own children, so new or
                    // renamed subfolders appear. The preview is reset whether or not a node was
                    // found.
                    node.Focus();
                    node.Expanded = false;
                    node.Expanded = true;

                }

                SetNoPreview();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Gets the showing on page.
        /// </summary>
        /// <returns>Pager Detail</returns>
        protected string GetShowingOnPage()
        {
            try
            {
                // Example: page index 2, page size 20 and 45 visible rows give start 41 and end
                // 60, which is cut back to 45, so the pager text gets 41, 45 and 45. An empty grid
                // gives start 1 and end 0.
                var pageSize = GrdMain.SettingsPager.PageSize;
                var start = GrdMain.PageIndex * pageSize + 1;
                var end = (GrdMain.PageIndex + 1) * pageSize;
                if (end > GrdMain.VisibleRowCount)
                    end = GrdMain.VisibleRowCount;
                return string.Format(Resources.Resource.App_Pager, start, end, GrdMain.VisibleRowCount);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Handles the Load event of the PagerCombo control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
        protected void PagerCombo_Load(object sender, EventArgs e)
        {
            // Each time the pager's size combo box loads, it shows the grid's current page size.
            try
            {
                (sender as DevExpress.Web.ASPxComboBox).Value = GrdMain.SettingsPager.PageSize;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Handles the PageIndexChanged event of the GrdMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
        protected void GrdMain_PageIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Selection is cleared on page change, so rows ticked on one page do not stay
                // selected after another page is shown.
                GrdMain.Selection.UnselectAll();
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }

        /// <summary>
        /// Refreshes the grid from session.
        /// </summary>
        public void RefreshGridFromSession()
        {
            try
            {
                // Rebinds from the cached table instead of querying the database again, then drops
                // any selection.
                GrdMain.DataSource = ((System.Data.DataTable)(Session["GridData"]));
                GrdMain.DataBind();
                GrdMain.Selection.UnselectAll();
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }




        /// <summary>
        /// Handles the CustomCallback event of the GrdMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxGridViewCustomCallbackEventArgs" /> instance containing the event data.</param>
        protected void GrdMain_CustomCallback(object sender, ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                // Parameters come from client callbacks: REFRESH_GRID rebinds the cache,
                // TREEREFRESH queries the focused folder again, and PAGESIZE## and WIDTH## are
                // handled below.
                if (e.Parameters == "REFRESH_GRID")
                {
                    RefreshGridFromSession();
                }
                else if (e.Parameters == "TREEREFRESH")
                {
                    // Unlike the FillGrid## postback, this path writes no audit entry and leaves
                    // the preview as it is.
                    ClsGrid clsGrid = new ClsGrid();
                    clsGrid.FillGrid_External(GrdMain, TreeMain.FocusedNode);
                    Session["GridData"] = GrdMain.DataSource;
                    GrdMain.FocusedRowIndex = -1;
                }
                else if (e.Parameters.StartsWith("PAGESIZE##"))
                {
                    // Example: "PAGESIZE##50" stores 50 in session and applies it before
                    // rebinding. Text that is not a whole number makes int.Parse throw; the catch
                    // reports it and the page size stays as it was.
                    GridPageSize = int.Parse(e.Parameters.Replace("PAGESIZE##", ""));
                    GrdMain.SettingsPager.PageSize = GridPageSize;
                    GrdMain.DataBind();
                }
                else if (e.Parameters.StartsWith("WIDTH##"))
                {
                    // The column name is the text between "WIDTH##" and the next "##", so
                    // "WIDTH##NAME##240" gives NAME. The value saved is the column's Width as the
                    // grid holds it in this request, not the number after the name.
                    string strColName = e.Parameters.Replace("WIDTH##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0].ToString();
                    // The first resize of a column adds an entry and later ones overwrite it, so
                    // htColumnWidth keeps one width per column name. The table lives on
                    // clsAppSetting.ApplicationSetting, not on this page.
                    if (!clsAppSetting.ApplicationSetting.htColumnWidth.Contains(strColName))
                    {
                        clsAppSetting.ApplicationSetting.htColumnWidth.Add(strColName, Convert.ToInt32(GrdMain.Columns[strColName].Width.Value));
                    }
                    else
                    {
                        clsAppSetting.ApplicationSetting.htColumnWidth[strColName] = Convert.ToInt32(GrdMain.Columns[strColName].Width.Value);
                    }
                    // The DataBinding handler is called directly to point the grid at the cached
                    // data and reattach templates; it does not run DataBind itself.
                    GrdMain_DataBinding(sender, new EventArgs());
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the HtmlDataCellPrepared event of the GrdMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.ASPxGridViewTableDataCellEventArgs" /> instance containing the event data.</param>
        protected void GrdMain_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                // The ICON column renders an image, so it gets no tooltip. Every other non-null
                // cell gets its text as a title attribute.
                if (e.DataColumn.FieldName == "ICON") return;

                if (e.CellValue != null) e.Cell.Attributes.Add("title", e.CellValue.ToString());
                // When the browser was not flagged as Windows, clicking a CUSTOMPOPUP cell calls
                // onContextCellClick with the cell's client id and the row's visible index.
                if (!(Boolean)Session["IsBrowseFromWindow"])
                {
                    if (e.DataColumn.FieldName == "CUSTOMPOPUP")
                        e.Cell.Attributes.Add("onclick", string.Format("onContextCellClick({0}, {1})", e.Cell.ClientID, e.VisibleIndex));
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView grid = (ASPxGridView)sender;

                // Each bind points the grid at the cached table. With no cache, the data source
                // set elsewhere (for example by FillGrid_External) is left alone.
                if (Session["GridData"] != null)
                {
                    grid.DataSource = Session["GridData"];
                    // In Explorer mode with a focused folder, the icon template and check-box
                    // header are attached again on every bind, because templates set in code do
                    // not persist between requests.
                    if (hdnAppMode.Value.ToString() == "Explorer" && TreeMain.FocusedNode != null)
                    {
                        if (TreeMain.FocusedNode.Level == 1)
                        {
                            ClsGrid clsGrid = new ClsGrid();
                            grid.Columns["CHKBOX"].HeaderTemplate = new addCheckBox();
                            clsGrid.CreateIconTemplate(grid, "EXTERNAL");
                        }
                        else
                        {
                            ClsGrid clsGrid = new ClsGrid();
                            clsGrid.CreateIconTemplate(grid, "EXTERNAL");
                            grid.Columns["CHKBOX"].HeaderTemplate = new addCheckBox();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_DataBound(object sender, EventArgs e)
        {
            try
            {
                // hdnSection "Y" skips building the client-side row data altogether.
                if (hdnSection.Value == "Y")
                    return;

                // Builds two client-side lists with one entry per visible data row, in grid order:
                // a packed row description and the row's URIGHTS value. Group rows are skipped.
                ASPxGridView grid = sender as ASPxGridView;
                List<string> lsValue = new List<string>();
                List<string> lsdownloadValue = new List<string>();
                //add security value
                for (int i = 0; i < grid.VisibleRowCount; i++)
                {
                    if (!grid.IsGroupRow(i))
                    {
                        // The field list repeats CLASS, but only positions 0 (ID), 2 (NAME), 3
                        // (PATH), 4 (FOLDERHEADERID), 6 (URIGHTS) and 8 (ICON) are read below.
                        var rowValues = grid.GetRowValues(i, new string[]
                        {
                        "ID",
                        "CLASS",
                        "NAME",
                         "PATH",
                          "FOLDERHEADERID",
                          "CLASS",
                          "URIGHTS",
                        "CLASS", "ICON",
                        "CLASS", }) as object[];
                        // Example: ID "FL1", NAME "a.txt", PATH "p", FOLDERHEADERID "h", URIGHTS
                        // "r" and ICON "i" give "FL1||a.txt|p|h||r||i|". The field order and the
                        // single and double bars form the format of each cp_values entry.
                        string tracking_info = rowValues[0].ToString() + "||" + rowValues[2].ToString() + "|" + rowValues[3].ToString() + "|" + rowValues[4].ToString() + "||"
                            + rowValues[6].ToString() + "||" + rowValues[8].ToString() + "|";
                        lsValue.Add(tracking_info);

                        tracking_info = rowValues[6].ToString();
                        lsdownloadValue.Add(tracking_info);

                    }
                }

                try
                {
                    if (lsValue.Count > 0)
                    {
                        // JSProperties.Add throws on an existing key, so the old entry is removed
                        // first. DevExpress passes only keys starting with "cp" to the client.
                        // When there are no data rows, nothing is replaced.
                        if (grid.JSProperties.ContainsKey("cp_values"))
                        {
                            grid.JSProperties.Remove("cp_values");
                        }
                        grid.JSProperties.Add("cp_values", lsValue);
                    }

                }
                catch (Exception ex)
                { Common.Error_Display(ex); }

                try
                {
                    // cpSecurity lists each row's URIGHTS value in the same order as cp_values.
                    // Each list has its own try block, so a failure with one list still lets the
                    // other be sent.
                    if (lsdownloadValue.Count > 0)
                    {
                        if (grid.JSProperties.ContainsKey("cpSecurity"))
                        {
                            grid.JSProperties.Remove("cpSecurity");
                        }
                        grid.JSProperties.Add("cpSecurity", lsdownloadValue);
                    }
                }
                catch (Exception ex)
                { Common.Error_Display(ex); }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        protected void GrdMain_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                // Hover handlers go on data rows only, and only when the browser was not flagged
                // as Windows on first load.
                if (!(Boolean)Session["IsBrowseFromWindow"])
                {
                    if (e.RowType == GridViewRowType.Data)
                    {
                        e.Row.Attributes.Add("onmouseover", "AddImage(this)");
                        e.Row.Attributes.Add("onmouseout", "RemoveImage(this)");
                    }
                }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }


        protected void GrdMain_Init(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Handles the CustomColumnSort event of the GrdMain control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="DevExpress.Web.CustomColumnSortEventArgs" /> instance containing the event data.</param>
        protected void GrdMain_CustomColumnSort(object sender, CustomColumnSortEventArgs e)
        {
            try
            {
                CustomSort(e);
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }
        /// <summary>
        /// Customs the sort.
        /// </summary>
        /// <param name="e">The <see cref="DevExpress.Web.CustomColumnSortEventArgs" /> instance containing the event data.</param>
        private void CustomSort(CustomColumnSortEventArgs e)
        {
            try
            {
                // Image columns and SECTIONNAME return without setting e.Handled, so the grid
                // keeps its default comparison for them.
                if (e.Column.FieldName == "SECTIONNAME"
                     || e.Column.FieldName == "ICON"
                     || e.Column.FieldName == "XICON"
                     || e.Column.FieldName == "FLAGICON"
                     || e.Column.FieldName == "ICON")
                {
                    return;
                }
                // DISPLAY SIZE holds text such as "12 KB". Only text containing "KB" is parsed, by
                // dropping its last three characters, so "12 KB" becomes 12. Null or any other
                // text stays 0.
                if (e.Column.FieldName == "DISPLAY SIZE")
                {
                    long val1 = 0, val2 = 0;

                    if (e.Value1 == null)
                    {
                        val1 = 0;
                    }
                    else if (e.Value1.ToString().Contains("KB"))
                    {
                        val1 = Convert.ToInt64(e.Value1.ToString().Substring(0, e.Value1.ToString().Length - 3));
                    }

                    if (e.Value2 == null)
                    {
                        val2 = 0;
                    }
                    else if (e.Value2.ToString().Contains("KB"))
                    {
                        val2 = Convert.ToInt64(e.Value2.ToString().Substring(0, e.Value2.ToString().Length - 3));
                    }
                    e.Handled = true;
                    // Every comparison also writes a sort description to
                    // clsAppSetting.ApplicationSetting.sortString; for this column it is named
                    // SIZE.
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        clsAppSetting.ApplicationSetting.sortString = "SIZE ASC";
                    }
                    else
                    {
                        // When descending, 0 (a missing or non-KB size) becomes 9999999999, so
                        // such rows compare greater than any parsed size.
                        if (val1 == 0)
                            val1 = 9999999999L;
                        if (val2 == 0)
                            val2 = 9999999999L;

                        clsAppSetting.ApplicationSetting.sortString = "SIZE DESC";
                    }



                    if (val1 == val2) { e.Result = 0; }
                    else { e.Result = val1 < val2 ? -1 : 1; }
                }
                else if (e.Column.FieldName == "PAGECOUNT")
                {
                    // PAGECOUNT is numeric. Null counts as 0, and when descending, 0 is replaced
                    // by 9999999999 as for sizes. A non-numeric value makes Convert.ToInt64 throw,
                    // and the catch reports it.
                    long val1 = 0, val2 = 0;

                    if (e.Value1 == null)
                    {
                        val1 = 0;
                    }
                    else
                    {
                        val1 = Convert.ToInt64(e.Value1);
                    }

                    if (e.Value2 == null)
                    {
                        val2 = 0;
                    }
                    else
                    {
                        val2 = Convert.ToInt64(e.Value2);
                    }
                    e.Handled = true;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        clsAppSetting.ApplicationSetting.sortString = "PAGECOUNT ASC";
                    }
                    else
                    {
                        if (val1 == 0)
                            val1 = 9999999999L;
                        if (val2 == 0)
                            val2 = 9999999999L;

                        clsAppSetting.ApplicationSetting.sortString = "PAGECOUNT DESC";
                    }



                    if (val1 == val2) { e.Result = 0; }
                    else { e.Result = val1 < val2 ? -1 : 1; }
                }
                else if (e.Value1 != null && e.Value1.GetType().ToString() == "System.DateTime")
                {
                    // This branch is taken only when the first value is a DateTime. Folders (ID
                    // starting "FD") and rows without an ID are moved 1000 years back when
                    // ascending and 1000 forward when descending. A folder dated in year Y
                    // therefore compares as Y-1000 when ascending and comes before every ordinary
                    // file date.
                    short mdValue;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        mdValue = -1000;
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " ASC";
                    }
                    else
                    {
                        mdValue = 1000;
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " DESC";
                    }

                    DateTime val1;
                    if (e.Value1 == null)
                    {
                        // A null date is replaced by a fixed early date before the folder shift is
                        // applied.
                        val1 = new DateTime(1111, 1, 1);

                    }
                    else
                    {
                        val1 = Convert.ToDateTime(e.Value1);
                    }

                    DateTime val2;
                    if (e.Value2 == null)
                    {
                        val2 = new DateTime(1111, 1, 1);

                    }
                    else
                    {
                        val2 = Convert.ToDateTime(e.Value2);
                    }

                    if (e.GetRow1Value("ID") != null)
                    {
                        if (e.GetRow1Value("ID").ToString().StartsWith("FD"))
                        {
                            val1 = val1.AddYears(mdValue);
                        }
                    }
                    else
                    {
                        val1 = val1.AddYears(mdValue);
                    }

                    if (e.GetRow2Value("ID") != null)
                    {
                        if (e.GetRow2Value("ID").ToString().StartsWith("FD"))
                        {
                            val2 = val2.AddYears(mdValue);
                        }
                    }
                    else
                    {
                        val2 = val2.AddYears(mdValue);
                    }

                    e.Handled = true;
                    if (val1 == val2)
                        e.Result = 0;
                    else
                        e.Result = val1 < val2 ? -1 : 1;

                }
                else
                {
                    // Other columns are compared as text after a prefix is added. Ascending puts
                    // "b_" on folders and "c_" on files; descending swaps them, and rows without
                    // an ID count as folders. Example, ascending: folder "Zeta" becomes "b_Zeta"
                    // and file "Alpha" becomes "c_Alpha", so the folder compares lower despite its
                    // name.
                    string cDuplicate = "";
                    string fDuplicate = "";
                    string cVal = "";
                    string fVal = "";

                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        fDuplicate = "b_";
                        cDuplicate = "c_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " ASC";
                    }
                    else
                    {
                        fDuplicate = "c_";
                        cDuplicate = "b_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " DESC";
                    }


                    // Null values compare as empty text, so after prefixing they come first within
                    // their folder or file group.
                    if (e.Value1 == null) { cVal = ""; }
                    else { cVal = e.Value1.ToString(); }

                    if (e.Value2 == null) { fVal = ""; }
                    else { fVal = e.Value2.ToString(); }

                    if (e.GetRow1Value("ID") != null)
                    {
                        if (e.GetRow1Value("ID").ToString().StartsWith("FD"))
                        {
                            cVal = fDuplicate + cVal;
                        }
                        else
                        {
                            cVal = cDuplicate + cVal;
                        }
                    }
                    else
                    {
                        cVal = fDuplicate + cVal;
                    }

                    if (e.GetRow2Value("ID") != null)
                    {
                        if (e.GetRow2Value("ID").ToString().StartsWith("FD"))
                        {
                            fVal = fDuplicate + fVal;
                        }
                        else
                        {
                            fVal = cDuplicate + fVal;
                        }
                    }
                    else
                    {
                        fVal = fDuplicate + fVal;

                    }
                    e.Handled = true;
                    // string.Compare uses the current culture; its result is reduced to exactly
                    // -1, 0 or 1.
                    var result = string.Compare(cVal, fVal);
                    e.Result = result == 0 ? 0 : result > 0 ? 1 : -1;
                }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }

        /// <summary>
        /// Same comparison as CustomSort for DISPLAY SIZE and text columns, without the PAGECOUNT
        /// and date branches. It reads each row's ID through GrdMain.GetRowValues, passing the list
        /// source indexes.
        /// </summary>
        private void CustomSort_old(CustomColumnSortEventArgs e)
        {
            try
            {
                if (e.Column.FieldName == "ICON")
                {
                    return;
                }
                if (e.Column.FieldName == "DISPLAY SIZE")
                {
                    long val1 = 0, val2 = 0;

                    if (e.Value1 == null)
                    {
                        val1 = 0;
                    }
                    else if (e.Value1.ToString().Contains("KB"))
                    {
                        val1 = Convert.ToInt64(e.Value1.ToString().Substring(0, e.Value1.ToString().Length - 3));
                    }

                    if (e.Value2 == null)
                    {
                        val2 = 0;
                    }
                    else if (e.Value2.ToString().Contains("KB"))
                    {
                        val2 = Convert.ToInt64(e.Value2.ToString().Substring(0, e.Value2.ToString().Length - 3));
                    }
                    e.Handled = true;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        clsAppSetting.ApplicationSetting.sortString = "SIZE ASC";
                    }
                    else
                    {
                        if (val1 == 0)
                            val1 = 9999999999L;
                        if (val2 == 0)
                            val2 = 9999999999L;

                        clsAppSetting.ApplicationSetting.sortString = "SIZE DESC";
                    }



                    if (val1 == val2) { e.Result = 0; }
                    else { e.Result = val1 < val2 ? -1 : 1; }
                }
                else
                {
                    string cDuplicate = "";
                    string fDuplicate = "";
                    string cVal = "";
                    string fVal = "";

                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        fDuplicate = "b_";
                        cDuplicate = "c_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " ASC";
                    }
                    else
                    {
                        fDuplicate = "c_";
                        cDuplicate = "b_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " DESC";
                    }

                    if (e.Value1 == null) { cVal = ""; }
                    else { cVal = e.Value1.ToString(); }

                    if (e.Value2 == null) { fVal = ""; }
                    else { fVal = e.Value2.ToString(); }

                    if (GrdMain.GetRowValues(e.ListSourceRowIndex1, "ID") != null)
                    {
                        if (GrdMain.GetRowValues(e.ListSourceRowIndex1, "ID").ToString().StartsWith("FD"))
                        {
                            cVal = fDuplicate + cVal;
                        }
                        else
                        {
                            cVal = cDuplicate + cVal;
                        }
                    }
                    else
                    {
                        cVal = fDuplicate + cVal;
                    }

                    if (GrdMain.GetRowValues(e.ListSourceRowIndex2, "ID") != null)
                    {
                        if (GrdMain.GetRowValues(e.ListSourceRowIndex2, "ID").ToString().StartsWith("FD"))
                        {
                            fVal = fDuplicate + fVal;
                        }
                        else
                        {
                            fVal = cDuplicate + fVal;
                        }
                    }
                    else
                    {
                        fVal = fDuplicate + fVal;

                    }
                    e.Handled = true;
                    var result = string.Compare(cVal, fVal);
                    e.Result = result == 0 ? 0 : result > 0 ? 1 : -1;
                }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }


        #endregion
        /// <summary>
        /// Page method callable from client script. Because it is static, it reaches the session
        /// and response through HttpContext.Current. It saves column widths, marks the external
        /// user as logged out with no SID, clears the settings and the whole session, and turns
        /// caching off. Returns "SUCCESS", or "Log out failed." when anything throws.
        /// </summary>
        [WebMethod]
        public static string LogOut()
        {
            try
            {
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    objDB.OpenConnection();
                    ClsGrid clsGrid = new ClsGrid();
                    clsGrid.setColumnWidth();
                    objDB.cmdExecuteNonQuery(String.Format("UPDATE EXTERNALUSER SET LOGIN='False',SID=NULL WHERE USERID='{0}'", clsAppSetting.ApplicationSetting.UserID.Trim().Replace("'", "''")), null, null, null, null);
                }
                finally
                {
                    // The connection is closed only if it was opened, and the helper is disposed
                    // even when the update throws.
                    if (objDB.blnConOpen) objDB.closeConnection();
                    objDB.Dispose();
                }
                clsAppSetting.ApplicationSetting = null;
                System.Web.HttpContext.Current.Session["dtUserSetting"] = null;
                System.Web.HttpContext.Current.Session.RemoveAll();
                System.Web.HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache);
                System.Web.HttpContext.Current.Response.Cache.SetNoServerCaching();
                System.Web.HttpContext.Current.Response.Cache.SetNoStore();
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "Log out failed.";
            }
        }
        /// <summary>
        /// Handles client callbacks whose Parameter is LOGOUT, DUPIMPORT or DUPFAILED, or contains
        /// DOWNLOAD. e.Result is the reply text sent to the client, and any other parameter leaves
        /// it unset.
        /// </summary>
        protected void callbackMain_Callback(object source, DevExpress.Web.CallbackEventArgs e)
        {
            try
            {
                if (e.Parameter == "LOGOUT")
                {
                    // LogOut already clears the session. The same clearing is repeated here in the
                    // page's own context before the cookies are expired.
                    LogOut();

                    clsAppSetting.ApplicationSetting = null;
                    System.Web.HttpContext.Current.Session["dtUserSetting"] = null;
                    Session.RemoveAll();
                    try
                    {
                        // Each cookie is removed by sending one with the same name and an expiry
                        // in the past, which makes the browser discard it. Errors here are
                        // ignored, so logout still reports success.
                        HttpCookie ck = new HttpCookie("Melranex");
                        ck.Expires = DateTime.Now.AddDays(-1); //Cookie is expired
                        Response.Cookies.Add(ck);
                        HttpCookie ck1 = new HttpCookie("ASP.NET_SessionId");
                        ck1.Expires = DateTime.Now.AddDays(-1); //Cookie is expired
                        Response.Cookies.Add(ck1);
                    }
                    catch (Exception) { }

                    Response.Cache.SetCacheability(HttpCacheability.NoCache);
                    System.Web.HttpContext.Current.Response.Cache.SetNoServerCaching();
                    System.Web.HttpContext.Current.Response.Cache.SetNoStore();


                    e.Result = "LOGOUTSUCCESS";

                }
                else if (e.Parameter == "DUPIMPORT")
                {
                    // DUPIMPORT replies "DUPIMPORT" when the session's import-duplicates table has
                    // rows and "CLRCUT" when it is empty. When the table is absent, it replies
                    // nothing.
                    if (Session["DTDIMPORTFILEFOLDER"] != null)
                    {
                        if (((DataTable)(Session["DTDIMPORTFILEFOLDER"])).Rows.Count > 0)
                        {

                            e.Result = "DUPIMPORT";
                        }
                        else
                        {
                            e.Result = "CLRCUT";
                        }
                    }
                }
                else if (e.Parameter == "DUPFAILED")
                {
                    // DUPFAILED checks the duplicates table first. The failed-results table is
                    // checked only when no duplicates table exists, and every other case replies
                    // "CLRCUT".
                    if (Session["DTDUPFILEFOLDER"] != null)
                    {
                        if (((DataTable)(Session["DTDUPFILEFOLDER"])).Rows.Count > 0)
                        {

                            e.Result = "DUPLIST";
                        }
                        else
                        {
                            e.Result = "CLRCUT";
                        }
                    }
                    else if (Session["DTFAILEDRESULT"] != null)
                    {
                        if (((DataTable)(Session["DTFAILEDRESULT"])).Rows.Count > 0)
                        {
                            e.Result = "FAILEDLIST";
                        }
                        else
                        {
                            e.Result = "CLRCUT";
                        }
                    }
                    else
                    {
                        e.Result = "CLRCUT";
                    }
                }
                else if (e.Parameter.ToString().Contains("DOWNLOAD"))
                {
                    // Expects "DOWNLOAD##<folder id>": the id names the zip, and the files come
                    // from the grid's selected rows. A parameter without "##" fails on index 1,
                    // and the catch leaves no reply.
                    string[] iExpCount = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
                    String FileName = ZipAllFiles(iExpCount[1].ToString());
                    if (FileName != "")
                    {
                        e.Result = "DOWNLOADSUCCESS##" + FileName;
                    }
                    else
                    {
                        e.Result = "DOWNLOADFAIL";
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Writes each selected non-folder document to Temp/&lt;new guid&gt;/ and then reads each
        /// selected NAME back from that folder into a zip. A row's NAME must therefore equal its
        /// stored FILENAME, or File.OpenRead throws and the catch reports it. The zip is named from
        /// the download resource text and today's short date, with slashes turned into underscores.
        /// </summary>
        private void ZipAllFiles()
        {
            try
            {
                // File/Folder name
                string nFileName = string.Empty;
                string dwnFileName = Resources.Resource.App_Download;
                nFileName = dwnFileName + "_" + DateTime.Today.ToShortDateString().Replace("/", "_");

                // One 4096-byte buffer is reused for every entry.
                byte[] buffer = new byte[4096];

                // A new GUID folder for each run keeps concurrent downloads from overwriting each
                // other's files.
                string cUseridPath = Guid.NewGuid().ToString() + "/";

                System.IO.Directory.CreateDirectory(Server.MapPath("Temp/" + cUseridPath));

                string zipFilePath = Server.MapPath("Temp/" + cUseridPath + nFileName + ".zip");

                ICSharpCode.SharpZipLib.Zip.ZipOutputStream zipStream = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zipFilePath));
                string strFilePath = string.Empty;

                int sourceBytes = 0;
                String strPath = "";
                System.Collections.ArrayList arrlst = new System.Collections.ArrayList();


                foreach (var item in ((DevExpress.Web.ASPxGridView)GrdMain).GetSelectedFieldValues(new string[] { "ID" }))
                {
                    // IDs starting with "FD" are folders and are skipped; only documents are
                    // written to disk.
                    if (!item.ToString().StartsWith("FD"))
                    {
                        DataTable dt = this.FileDetails(item.ToString());
                        if (dt.Rows.Count > 0)
                        {
                            byte[] bytes1 = (byte[])dt.Rows[0]["DOCUMENT"];
                            strPath = Server.MapPath("Temp/" + cUseridPath + dt.Rows[0]["FILENAME"]);

                            FileStream strm;
                            strm = new FileStream(strPath, FileMode.Create);
                            strm.Seek(0, SeekOrigin.Begin);
                            strm.Write(bytes1, 0, bytes1.Length);
                            strm.Close();
                            arrlst.Add(strPath);
                        }
                    }
                }


                foreach (var item in ((DevExpress.Web.ASPxGridView)GrdMain).GetSelectedFieldValues(new string[] { "NAME" }))
                {
                    strFilePath = Server.MapPath("Temp/" + cUseridPath + item.ToString());
                    fileName = item.ToString();

                    ICSharpCode.SharpZipLib.Zip.ZipEntry entry = new ICSharpCode.SharpZipLib.Zip.ZipEntry(fileName);

                    zipStream.PutNextEntry(entry);
                    using (FileStream fsInput = File.OpenRead(strFilePath))
                    {
                        // Copies in 4096-byte chunks until Read returns 0; that last pass writes
                        // zero bytes.
                        do
                        {
                            sourceBytes = fsInput.Read(buffer, 0, buffer.Length);
                            zipStream.Write(buffer, 0, sourceBytes);
                        } while (sourceBytes > 0);


                    }

                }

                // When nothing was written, the user gets a message and no download script is
                // sent.
                if (zipStream.Length == 0)
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A367);
                    return;
                }

                zipStream.Finish();
                zipStream.Close();

                foreach (var cFile in arrlst)
                {
                    if (System.IO.File.Exists(cFile.ToString()))
                    {
                        System.IO.File.Delete(cFile.ToString());
                    }
                }
                // Backslashes and double quotes are escaped so the path can sit inside the quoted
                // argument of the DownloadZip script call.
                string file = zipFilePath.Replace(@"\", @"\\").Replace("\"", @"\""").Replace("'", "\'");
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "DownloadZip('" + file + "');", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }




        /// <summary>
        /// Zips the grid's selected documents for the DOWNLOAD callback and returns the escaped
        /// server path of the zip, or "" on any failure. The zip is named from the folder found by
        /// FolderId plus the current local time. Files are written under unique names to a GUID
        /// temp folder, added to the zip, then deleted; the zip itself stays for the client to
        /// fetch.
        /// </summary>
        private String ZipAllFiles(String FolderId)
        {
            ICSharpCode.SharpZipLib.Zip.ZipOutputStream zipStream = null;
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                String FolderName;
                // The lookup connection is closed and disposed before any file work, which leaves
                // objDB free for FileDetails below.
                try
                {
                    FolderName = (String)objDB.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + FolderId.Replace("'", "''") + "'");
                }
                finally
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
                // File/Folder name
                string nFileName = string.Empty;
                // DateTime.Now.ToString() can contain '/' and ':' depending on culture. Slashes
                // become underscores and colons become dots, because neither character is allowed
                // in a Windows file name.
                nFileName = FolderName + "_" + DateTime.Now.ToString().Replace("/", "_");
                nFileName = nFileName.ToString().Replace(":", ".");
                byte[] buffer = new byte[4096];

                String cUserIDPath = Guid.NewGuid().ToString() + "/";

                System.IO.Directory.CreateDirectory(Server.MapPath("Temp/" + cUserIDPath));

                string zipFilePath = Server.MapPath("Temp/" + cUserIDPath + nFileName + ".zip");

                zipStream = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zipFilePath));
                string strFilePath = string.Empty;

                int sourceBytes = 0;
                String strPath = "";
                System.Collections.ArrayList arrlst = new System.Collections.ArrayList();

                // The selected row IDs come from the grid's current selection; folder rows (FD
                // prefix) are skipped.
                List<Object> lstFieldValue = ((DevExpress.Web.ASPxGridBase)GrdMain).GetSelectedFieldValues(new string[] { "ID" });
                List<Object> lstFileNames = new List<Object>();
                foreach (var item in lstFieldValue)
                {
                    if (!item.ToString().StartsWith("FD"))
                    {

                        DataTable dt = this.FileDetails(item.ToString());

                        if (dt.Rows.Count > 0)
                        {

                            Byte[] Documents = (byte[])dt.Rows[0]["DOCUMENT"];
                            string strStoredName = dt.Rows[0]["FILENAME"].ToString();
                            string strBaseName = strStoredName;
                            int intCopy = 1;
                            // Names are compared without case. Three selected files all named
                            // Report.pdf are stored as Report.pdf, Report(1).pdf and
                            // Report(2).pdf. The counter restarts at 1 for each file and rises
                            // until a free name is found.
                            while (lstFileNames.Any(n => string.Equals(n.ToString(), strStoredName, StringComparison.OrdinalIgnoreCase)))
                            {
                                strStoredName = Path.GetFileNameWithoutExtension(strBaseName) + "(" + intCopy++ + ")" + Path.GetExtension(strBaseName);
                            }
                            strPath = Server.MapPath("Temp/" + cUserIDPath + strStoredName);
                            lstFileNames.Add(strStoredName);
                            FileStream strm;
                            strm = new FileStream(strPath, FileMode.Create);
                            strm.Seek(0, SeekOrigin.Begin);
                            strm.Write(Documents, 0, Documents.Length);
                            strm.Close();
                            arrlst.Add(strPath);
                        }
                    }
                }

                // Entries are added under the deduplicated names, so the zip holds one entry per
                // file written above.
                foreach (var item in lstFileNames)
                {
                    strFilePath = Server.MapPath("Temp/" + cUserIDPath + item.ToString());

                    ICSharpCode.SharpZipLib.Zip.ZipEntry entry = new ICSharpCode.SharpZipLib.Zip.ZipEntry(item.ToString());

                    zipStream.PutNextEntry(entry);
                    using (FileStream fsInput = File.OpenRead(strFilePath))
                    {
                        do
                        {
                            sourceBytes = fsInput.Read(buffer, 0, buffer.Length);
                            zipStream.Write(buffer, 0, sourceBytes);
                        } while (sourceBytes > 0);


                    }

                }
                if (zipStream.Length == 0)
                {
                    zipStream.Finish();
                    zipStream.Close();
                }
                zipStream.Finish();
                zipStream.Close();

                foreach (var cFile in arrlst)
                {
                    if (System.IO.File.Exists(cFile.ToString()))
                    {
                        System.IO.File.Delete(cFile.ToString());
                    }
                }

                String zipUrl = "";
                // Backslashes and double quotes are escaped for use inside script, and each '&'
                // becomes '♠' in the returned text.
                zipUrl = zipFilePath.Replace(@"\", @"\\").Replace("\"", @"\""").Replace("'", "\'").Replace("&","♠");

                return zipUrl;
            }
            catch (Exception ex)
            {
                // If the stream was created, it is closed and any error from closing is ignored.
                // Returning "" makes the callback reply DOWNLOADFAIL.
                if (zipStream != null)
                {
                    try { zipStream.Close(); }
                    catch (Exception) { }
                }
                Common.Error_Display(ex);
                return "";
            }
        }


        /// <summary>
        /// Returns a table with the DOCUMENT bytes and FILENAME of one file, or null if the query
        /// throws. An id whose length equals VersionWord.OriginalFileid is read from FILEVERSION,
        /// taking its name from the matching CONTAINER row. Any other id is read from CONTAINER.
        /// </summary>
        protected DataTable FileDetails(String FileID)
        {
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                if (FileID.Length == (int)((long)VersionWord.OriginalFileid))
                {
                    return objDB.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID " + "AND F.FILEID='" + FileID.Substring(0, (int)((long)VersionWord.OriginalFileid)).Replace("'", "''") + "'");
                }
                else
                {
                    string safeFileID = FileID.Replace("'", "''");
                    // The CASE uses the row's own id when LINKTO is null or only spaces, and
                    // otherwise the LINKTO id. A row whose LINKTO is X therefore returns X's name
                    // and bytes.
                    return objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID = (SELECT CASE WHEN LINKTO IS NULL THEN '" + safeFileID + "' WHEN RTRIM(LTRIM(LINKTO)) = '' THEN  '" + safeFileID + "'   WHEN LINKTO IS NOT NULL THEN LINKTO END FROM CONTAINER WHERE FILEID='" + safeFileID + "')");
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                // The shared objDB is closed and disposed whether or not the query succeeds, so
                // callers must not use objDB after this returns.
                objDB.closeConnection();
                objDB.Dispose();
            }
        }


        /// <summary>
        /// Reads COMPANYNAME from SETTING for the status bar. A stored "-1" is shown as empty text,
        /// and on error whatever was read before the failure is returned.
        /// </summary>
        private string GetLicenseInfo()
        {
            clsSQLDBOperation objSetDB = new clsSQLDBOperation(Common.GetConnStr());
            string cLicCompany = string.Empty;
            try
            {
                objSetDB.OpenConnection();
                cLicCompany = Convert.ToString(objSetDB.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING"));
                if (cLicCompany == "-1")
                {
                    cLicCompany = "";
                }
                return cLicCompany;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return cLicCompany;
            }
            finally
            {
                // The connection is closed only if it was opened.
                if (objSetDB.blnConOpen) objSetDB.closeConnection();
            }
        }

        /// <summary>
        /// Pixels subtracted from the client-reported preview height: msgHt for the email reader
        /// and pdfHt for the generic document viewer.
        /// </summary>
        private int msgHt = 186;
        private int pdfHt = 44;

        /// <summary>
        /// Callback of the preview panel. "RESIZEBROWSER##" and "RESIZERIGHTPANEL##&lt;width&gt;"
        /// only resize or reshow the viewer chosen earlier (kept in Session["doctype"]); any other
        /// parameter is "id||name||flag||kind" and loads a new preview. Sizes come from the
        /// xlsHeight and xlsWidth values of the xlsSize hidden field, which the browser fills.
        /// </summary>
        protected void cbpdf_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                ViewerType fileType = ViewerType.Unknown;
                if (e.Parameter == "RESIZEBROWSER##")
                {


                    // With no stored viewer type nothing has been previewed yet, so there is
                    // nothing to resize.
                    if (Session["doctype"] != null)
                    {
                        fileType = (ViewerType)Session["doctype"];
                    }

                    if (fileType == ViewerType.Unknown) return;

                    switch (fileType)
                    {
                        case ViewerType.PDF:
                            // SetNoPreview clears PREVFILENAME, so once the preview is hidden this
                            // case does nothing.
                            if (Session["PREVFILENAME"] == null) break;
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            // A real .pdf goes to pdfviewer1 at the full reported size. Other
                            // files typed as PDF use gdviewer1, pdfHt pixels shorter and 10
                            // narrower: xlsHeight 600 and xlsWidth 400 give 556 by 390.
                            if (Session["PREVFILENAME"].ToString().ToUpper(Common.getculture()).EndsWith(".PDF"))
                            {
                                pdfviewer1.Visible = true;
                                gdviewer1.Visible = false;
                                pdfviewer1.PDFHeight = (Convert.ToInt32(xlsSize["xlsHeight"])).ToString() + "px";
                                pdfviewer1.PDFWidth = (Convert.ToInt32(xlsSize["xlsWidth"])).ToString() + "px";
                            }
                            else
                            {
                                gdviewer1.Visible = true; pdfviewer1.Visible = false;
                                gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                            }

                            break;
                        case ViewerType.RTF:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            rtfviewernew1.Visible = true;
                            rtfviewernew1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                            rtfviewernew1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.SpreadSheet:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            xlsviewer1.Visible = true;
                            xlsviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                            xlsviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.Email:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            dvemailreader1.Visible = true;

                            // With 600 reported pixels the email reader gets 600 - 186 = 414; its
                            // width is left unchanged.
                            dvemailreader1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                            break;

                    }



                    return;
                }
                else if (e.Parameter.Contains("RESIZERIGHTPANEL"))
                {
                    // "RESIZERIGHTPANEL##420" stores 420 on the session settings object, both as
                    // ExtDocumentPreviewWidth and as the DocViewerWidth tag value. Non-numeric
                    // text throws, and the catch reports it.
                    string cRightPanelWidth = e.Parameter.Replace("RESIZERIGHTPANEL" + "##", "");
                    ((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).ExtDocumentPreviewWidth = Convert.ToInt32(cRightPanelWidth);
                    ((JalraVex.MelranexUserSettings.UserSettings)(System.Web.HttpContext.Current.Session["objUserSettings"])).SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DocViewerWidth, Convert.ToInt32(cRightPanelWidth));

                    if (Session["doctype"] != null)
                    {
                        fileType = (ViewerType)Session["doctype"];
                    }

                    if (fileType == ViewerType.Unknown) return;

                    // Unlike the browser resize above, only the PDF case recalculates sizes here;
                    // the other viewers are just made visible again.
                    switch (fileType)
                    {
                        case ViewerType.PDF:
                            if (Session["PREVFILENAME"] == null) break;
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            if (Session["PREVFILENAME"].ToString().ToUpper(Common.getculture()).EndsWith(".PDF"))
                            {
                                pdfviewer1.Visible = true;
                                gdviewer1.Visible = false;
                                pdfviewer1.PDFHeight = (Convert.ToInt32(xlsSize["xlsHeight"])).ToString() + "px";
                                pdfviewer1.PDFWidth = (Convert.ToInt32(xlsSize["xlsWidth"])).ToString() + "px";
                            }
                            else
                            {
                                gdviewer1.Visible = true; pdfviewer1.Visible = false;
                                gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                            }

                            break;
                        case ViewerType.RTF:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            rtfviewernew1.Visible = true;
                            break;
                        case ViewerType.SpreadSheet:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            xlsviewer1.Visible = true;
                            break;
                        case ViewerType.Email:
                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                            dvemailreader1.Visible = true;
                            break;

                    }



                    return;
                }
                // Example: "FL12||report.docx||0||X" gives id "FL12", name "report.docx", flag "0"
                // and kind "X". Fewer parts than are read makes the indexing throw, and the catch
                // clears the stored preview stream.
                string[] parameters = e.Parameter.Split(new string[] { "||" }, StringSplitOptions.None);
                string fileName = parameters[0] + parameters[1];
                string strPath = System.Web.HttpContext.Current.Server.MapPath("Upload") + "\\" + fileName;

                // Previews opened earlier are closed first, before any of the early exits below.
                Common.ClosePreviewDocuments();
                // A file id (FL prefix) with flag "1", or a kind of "F", shows the no-preview
                // message instead of loading anything.
                if (parameters[0].StartsWith("FL") && parameters[2] == "1")
                {
                    SetNoPreview();
                    return;
                }
                else if (parameters[3] == "F")
                {
                    SetNoPreview();
                    return;
                }
                else
                {
                    // For a shortcut, the type comes from the name without ".lnk", so
                    // "plan.xlsx.lnk" is typed by ".xlsx".
                    if (fileName.ToUpper(Common.getculture()).EndsWith(".LNK"))
                    {
                        fileType = Common.CanOpenbyDevExpress(System.IO.Path.GetExtension(System.IO.Path.GetFileNameWithoutExtension(fileName)));
                    }
                    else
                    {
                        fileType = Common.CanOpenbyDevExpress(System.IO.Path.GetExtension(fileName));
                    }
                    // Stored before the content loads, so RESIZEBROWSER and Page_Init on later
                    // callbacks know which viewer to restore.
                    Session["doctype"] = fileType;
                }

                if (fileType == ViewerType.Unknown)
                {
                    SetNoPreview();
                    return;
                }
                else
                {
                    Common.ClosePreviewDocuments();

                    // The previous ids and the PDF hidden value are cleared first, so a failure
                    // while loading leaves no old preview data in place.
                    Session["PREVFILEID"] = null;
                    Session["PREVFILENAME"] = null;
                    hdnPDFFileData.Set("PDFILEDATA", "");
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    if (Common.IsFileFolderExist(parameters[0]))
                    {
                        // A shortcut is resolved to the id in its LINKTO column, and its name
                        // loses the ".lnk" suffix. From here on the target's content and name are
                        // used.
                        if (parameters[1].ToUpper(Common.getculture()).EndsWith(".LNK"))
                        {
                            parameters[0] = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + parameters[0].Replace("'", "''") + "'").ToString();
                            parameters[1] = System.IO.Path.GetFileNameWithoutExtension(parameters[1]);
                        }


                        // clsFileStream provides the file's content as FileMemoryStream;
                        // AddHashTable at the end keeps the object in htTabCollection.
                        clsFileStream cls = new clsFileStream(parameters[0]);

                        // Page_Init passes PREV_FILENAME to the email reader on later callbacks;
                        // PREVFILEID and PREVFILENAME describe the current preview for the resize
                        // branches.
                        Session["PREV_FILENAME"] = parameters[1];

                        Session["PREVFILEID"] = parameters[0];
                        Session["PREVFILENAME"] = parameters[1];

                        switch (fileType)
                        {
                            case ViewerType.PDF:
                                if (parameters[1].ToUpper(Common.getculture()).EndsWith(".PDF"))
                                {
                                    btnPreviewPDF.ClientVisible = true;
                                    btnFullScreen.ClientVisible = false;
                                    gdviewer1.Visible = false;
                                    xlsviewer1.Visible = false;
                                    rtfviewernew1.Visible = false;
                                    dvemailreader1.Visible = false;
                                    pdfviewer1.Visible = true;
                                    pdfviewer1.PDFHeight = (Convert.ToInt32(xlsSize["xlsHeight"])).ToString() + "px";
                                    pdfviewer1.PDFWidth = (Convert.ToInt32(xlsSize["xlsWidth"])).ToString() + "px";

                                    // The size limit is checked against the SIZE of the matching
                                    // row in the cached grid data. If the file is not in that
                                    // cache, no preview is shown.
                                    DataRow[] foundDatarows = ((System.Data.DataTable)(Session["GridData"])).Select("ID='" + parameters[0].ToString().Replace("'", "''") + "'");
                                    if (foundDatarows.Count() > 0)
                                    {
                                        double nSize = 0;
                                        double nMaxSize = 0;
                                        try
                                        {
                                            nSize = Convert.ToDouble(foundDatarows[0]["SIZE"].ToString());
                                            // The MAXPDFSIZEWEBPREVIEW value from SERVERSETTINGS
                                            // is compared directly with SIZE. With SIZE 5000 and a
                                            // limit of 4000, the size-limit message is shown
                                            // instead of the document.
                                            nMaxSize = Convert.ToDouble((objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MAXPDFSIZEWEBPREVIEW'")).ToString());
                                        }
                                        catch (Exception)
                                        {

                                            SetNoPreview_pdf();
                                        }


                                        if (nSize > nMaxSize)
                                        {
                                            SetNoPreview_pdf();
                                        }
                                        else
                                        {
                                            divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                                            pdfviewer1.PDFFileID = parameters[0];
                                            pdfviewer1.PDFFilePath = parameters[1];
                                            pdfviewer1.PDFHeight = (Convert.ToInt32(xlsSize["xlsHeight"])).ToString() + "px";
                                            pdfviewer1.PDFWidth = (Convert.ToInt32(xlsSize["xlsWidth"])).ToString() + "px";
                                            pdfviewer1.ShowOpenFile = false;
                                            pdfviewer1.ShowDownload = false;
                                            pdfviewer1.ShowPrint = true;
                                            // The hidden value packs the id, the name and the
                                            // three viewer options plus FROMEXTRN, each followed
                                            // by '♠'. For id FL12 and name a.pdf it is
                                            // "FL12♠a.pdf♠FALSE,FALSE,TRUE,FROMEXTRN♠".
                                            string strPDFVOption = pdfviewer1.ShowOpenFile.ToString().ToUpper() + "," + pdfviewer1.ShowDownload.ToString().ToUpper() + "," + pdfviewer1.ShowPrint.ToString().ToUpper() + ",FROMEXTRN";
                                            hdnPDFFileData.Set("PDFILEDATA", pdfviewer1.PDFFileID + "♠" + pdfviewer1.PDFFilePath + "♠" + strPDFVOption + "♠");
                                        }
                                    }
                                    else
                                    {
                                        SetNoPreview();
                                    }
                                }
                                else
                                {
                                    btnPreviewPDF.ClientVisible = false;
                                    btnFullScreen.ClientVisible = false;
                                    divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                                    gdviewer1.Visible = true; xlsviewer1.Visible = false; rtfviewernew1.Visible = false;
                                    dvemailreader1.Visible = false;
                                    gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                    gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                                    // The stream is also put in session so Page_Init can give it
                                    // back to gdviewer1 on later callbacks.
                                    gdviewer1.GdData = cls.FileMemoryStream;
                                    Session["PdfFile"] = gdviewer1.GdData;
                                }

                                break;
                            case ViewerType.RTF:
                                divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                                btnFullScreen.ClientVisible = true;
                                btnPreviewPDF.ClientVisible = true;
                                gdviewer1.Visible = false; xlsviewer1.Visible = false; rtfviewernew1.Visible = true;
                                dvemailreader1.Visible = false;
                                rtfviewernew1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                                rtfviewernew1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                                // The upper-case extension picks the DevExpress rich text format.
                                // An extension not listed leaves the viewer without new content.
                                string extension = System.IO.Path.GetExtension(parameters[1]).ToUpper(Common.getculture());
                                switch (extension)
                                {
                                    case ".RTF":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                                        break;

                                    case ".DOC":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                        break;

                                    case ".DOCX":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                        break;


                                    case ".ODT":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                                        break;

                                    case ".MHT":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                                        break;

                                    case ".EPUB":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                                        break;

                                    case ".TXT":
                                    case ".LOG":
                                    case ".INI":
                                    case ".SQL":
                                    case ".CONFIG":
                                    case ".XML":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                        break;

                                    case ".HTML":
                                    case ".HTM":
                                        rtfviewernew1.LoadRtfData(parameters[0], cls.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                                        break;
                                    default:
                                        break;
                                }
                                // Stored in session like the other viewers' streams, although
                                // Page_Init feeds only the PDF and email viewers from it.
                                Session["PdfFile"] = cls.FileMemoryStream;
                                break;
                            case ViewerType.SpreadSheet:
                                divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                                btnFullScreen.ClientVisible = true;
                                btnPreviewPDF.ClientVisible = true;
                                gdviewer1.Visible = false; xlsviewer1.Visible = true; rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = false;
                                xlsviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                                xlsviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                                extension = System.IO.Path.GetExtension(parameters[1]).ToUpper(Common.getculture());
                                // Spreadsheet extensions map to DevExpress spreadsheet formats in
                                // the same way; an unlisted extension loads nothing.
                                switch (extension)
                                {
                                    case ".XLS":
                                        xlsviewer1.LoadXLSData(parameters[0], cls.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                        break;
                                    case ".XLSX":
                                        xlsviewer1.LoadXLSData(parameters[0], cls.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                        break;
                                    case ".XLSM":
                                        xlsviewer1.LoadXLSData(parameters[0], cls.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                                        break;
                                    case ".CSV":
                                        xlsviewer1.LoadXLSData(parameters[0], cls.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                                        break;
                                    default:
                                        break;
                                }
                                Session["PdfFile"] = cls.FileMemoryStream;
                                break;
                            case ViewerType.Email:
                                divnoprev.Visible = false; divmaxpdflimit.Visible = false;
                                gdviewer1.Visible = false; xlsviewer1.Visible = false; rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = true;
                                dvemailreader1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                                // The email reader gets the stream and the file name; Page_Init
                                // replays the same pair on later callbacks.
                                dvemailreader1.LoadRtfData(cls.FileMemoryStream, parameters[1]);
                                Session["PdfFile"] = cls.FileMemoryStream;
                                btnPreviewPDF.ClientVisible = false;
                                btnFullScreen.ClientVisible = false;
                                break;
                            case ViewerType.Unknown:
                                SetNoPreview();
                                Session["PdfFile"] = null;
                                break;
                        }

                        // The file's stream is registered in htTabCollection under the id that was
                        // actually loaded, which is the link target for shortcuts.
                        AddHashTable(parameters[0], cls);
                    }
                    else
                    {
                        SetNoPreview();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure drops the stored stream and the generic viewer's data, so later
                // callbacks restore no half-loaded document.
                Common.Error_Display(ex);
                Session["PdfFile"] = null;
                gdviewer1.GdData = null;
            }
            finally
            {
                // The connection is closed on every path, including the early returns above.
                if (objDB != null)
                {
                    objDB.closeConnection();
                }
            }
        }

        /// <summary>
        /// Hides every viewer and the PDF size-limit message, then shows the no-preview message and
        /// hides the full-screen and PDF buttons. It forgets the previewed id and name, and
        /// refreshes the preview UpdatePanel so the change reaches the browser during partial
        /// postbacks.
        /// </summary>
        private void SetNoPreview()
        {
            try
            {

                gdviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewernew1.Visible = false;
                dvemailreader1.Visible = false;
                divnoprev.Visible = true;
                divmaxpdflimit.Visible = false;
                btnPreviewPDF.ClientVisible = false;
                btnFullScreen.ClientVisible = false;
                Session["PREVFILEID"] = null;
                Session["PREVFILENAME"] = null;
                UPMainPreview.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Same as SetNoPreview except that it shows the PDF size-limit message instead of the
        /// no-preview message. It is used when a PDF is over the server limit or its size cannot be
        /// read.
        /// </summary>
        private void SetNoPreview_pdf()
        {
            try
            {

                gdviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewernew1.Visible = false;
                dvemailreader1.Visible = false;
                divnoprev.Visible = false;
                divmaxpdflimit.Visible = true;
                btnPreviewPDF.ClientVisible = false;
                btnFullScreen.ClientVisible = false;
                Session["PREVFILEID"] = null;
                Session["PREVFILENAME"] = null;
                UPMainPreview.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Keeps the current preview's clsFileStream by file id. Streams already in the table are
        /// disposed and removed before the new one is added, and an id already present is not added
        /// twice.
        /// </summary>
        private void AddHashTable(string id, object obj)
        {
            try
            {
                foreach (System.Collections.DictionaryEntry key in htTabCollection)
                {
                    ((clsFileStream)(htTabCollection[key.Key.ToString()])).Dispose();
                    RemoveHashTable(key.Key.ToString());
                }

                if (!htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Add(id, obj);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Removes the entry when present; an unknown id is ignored.
        /// </summary>
        private void RemoveHashTable(string id)
        {
            try
            {
                if (htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Remove(id);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #region init stage
        /// <summary>
        /// Checks the login on every request. On callbacks only, it restores the previewed
        /// document's viewer size and content from session, so the viewer controls have them before
        /// callback handling starts. The rich text and spreadsheet viewers get only their size back
        /// here.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            Common.CheckUserLoginMain();

            if (IsCallback && Session["doctype"] != null)
            {
                switch ((ViewerType)Session["doctype"])
                {
                    case ViewerType.PDF:
                        if (Session["PdfFile"] != null)
                        {
                            gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                            gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                            gdviewer1.GdData = ((MemoryStream)Session["PdfFile"]);
                        }
                        break;
                    case ViewerType.RTF:
                        rtfviewernew1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                        rtfviewernew1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                        break;
                    case ViewerType.SpreadSheet:
                        xlsviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                        xlsviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                        break;
                    case ViewerType.Email:
                        dvemailreader1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                        if (Session["PdfFile"] != null) dvemailreader1.LoadRtfData((MemoryStream)Session["PdfFile"], (string)Session["PREV_FILENAME"]);
                        break;
                }

            }
        }
        #endregion
        /// <summary>
        /// Each time the toolbar UpdatePanel unloads, it is handed to Common.RegisterUpdatePanel
        /// together with this page.
        /// </summary>
        protected void UPToolbar_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }


    }
}
