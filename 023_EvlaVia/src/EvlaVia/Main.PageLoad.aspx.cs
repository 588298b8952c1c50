/*
 * Sets up the tree, grids, toolbar and menus on the first request and, on each later postback,
 * performs one action chosen from the text of the request field named by postEventArgumentID. The
 * first-load path caches the user's settings in Session, builds the report menu from the database,
 * fills GrdMain and registers one startup script for panel sizes and for any workflow instance or
 * file named in the query string. Postback branches are tested in order, mostly with Contains or
 * StartsWith, so the first keyword found wins. Several branches keep GrdMain's data in
 * Session["GridData"], which later branches edit in place.
 */
using DevExpress.Web.ASPxTreeList;
using JalraVex;
using GalbeRio;
using Resources;
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI;
using MelranexUserSettings = JalraVex.MelranexUserSettings;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {

        /// <summary>
        /// Returns nothing; its results are control properties, Session and ViewState entries,
        /// database writes and client scripts registered for the response. Everything runs inside
        /// one try, so an exception from any branch goes to Common.Error_Display instead of leaving
        /// the page, and the finally block still queues HideProcessWindow.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // First (non-postback) request: everything up to the RegisterStartupScript call
                // below builds the initial layout. Later requests skip this block and rely on
                // control state and on what it stores, such as Session["objUserSettings"],
                // Session["GridData"] and ViewState["dtReport"].
                if (!IsPostBack)
                {
                    // The Session flag IsBrowseFromWindow is true when the user agent contains
                    // "Windows NT" at any position past its first character, and false otherwise.
                    // It is rewritten on every fresh load, so it reflects the browser of the
                    // latest one.
                    userAgent = Request.UserAgent;
                    if (userAgent.IndexOf("Windows NT") > 0)
                    {
                        Session["IsBrowseFromWindow"] = true;
                    }
                    else
                    {
                        Session["IsBrowseFromWindow"] = false;
                    }
                    // Both grids get a white background before any data is bound, and
                    // RegisterBaseScript makes the DevExpress base client script part of this
                    // page's output.
                    GrdMain.ControlStyle.BackColor = Color.White;
                    GrdWrkFlowMaster.ControlStyle.BackColor = Color.White;
                    DevExpress.Web.ASPxWebControl.RegisterBaseScript(this);
                    // NewTaskCount and TaskNoteCount in Session start at zero on each fresh load;
                    // nothing in this method increments them.
                    Session["NewTaskCount"] = 0;
                    Session["TaskNoteCount"] = 0;
                    // The page-level objDB connection is opened here and stays open for the
                    // first-load queries below: the event cleanup, the manager check and the
                    // report lists. The same connection string is also assigned to
                    // JalraVex.mainmodule.ConnectionString.
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                    // Settings are loaded for the current UserID in Web mode and cached in
                    // Session; every later tag read in this method, on first load and on
                    // postbacks, goes through that cached object rather than loading it again.
                    MelranexUserSettings.UserSettings objUserSettings = new MelranexUserSettings.UserSettings(clsAppSetting.ApplicationSetting.UserID, MelranexUserSettings.UserSettings.UseAt.Web);
                    Session["objUserSettings"] = objUserSettings;
                    // Tag114 becomes a flag in two steps, Convert.ToInt16 then Convert.ToBoolean,
                    // so a stored "0" gives false and any other integer such as "1" gives true.
                    // That one flag sets the visibility of the saved-search menu, both search
                    // buttons, the advanced search button and the separator.
                    EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag114, null)));
                    mnuSaveSearch.ClientVisible = EnableSearchOptions;
                    btnSearchMain_new1.ClientVisible = EnableSearchOptions;
                    btnSearchOptions.ClientVisible = EnableSearchOptions;

                    btnAdvanceSearch.ClientVisible = EnableSearchOptions;
                    searchsep.Visible = EnableSearchOptions;
                    // Tag123 picks the default sort string: "0" maps to MODIFIED DATE DESC, "1" to
                    // NAME ASC, and any other text leaves Defaultsortstring as it already was. The
                    // comparison is on the text, so it must match exactly.
                    string treeSortOrder = objUserSettings.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag123, null).ToString();
                    switch (treeSortOrder)
                    {
                        case "0":
                            clsAppSetting.ApplicationSetting.Defaultsortstring = "MODIFIED DATE DESC";
                            break;
                        case "1":
                            clsAppSetting.ApplicationSetting.Defaultsortstring = "NAME ASC";
                            break;
                        default:
                            break;
                    }
                    //Clear the event notification for more than 30 days
                    objDB.cmdExecuteNonQuery("DELETE FROM EVENTNOTIFICATION WHERE EVENTID  IN(SELECT TOP (100) EVENTID FROM EVENTNOTIFICATION WHERE EVENTTIME <=CONVERT(DATE,GETDATE()-30,101)  ORDER BY EVENTTIME DESC)");
                    // The scalar function WF_ISUSERWFMANAGER is asked about the current user; a
                    // false result for a non-admin hides the participated-report entries in
                    // mnuReport and three report items in ToolbarMain. TIReportCount and
                    // TIReportList are set again right after from IsAdmin alone, so for those two
                    // only the admin flag decides.
                    if (!Convert.ToBoolean(objDB.cmdExecuteScalar("SELECT DBO.WF_ISUSERWFMANAGER('" + clsAppSetting.ApplicationSetting.UserID + "')", false)) && !clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        ((DevExpress.Web.MenuItem)mnuReport.Items.FindByName("abttitleparticipated")).Visible = false;
                        ((DevExpress.Web.MenuItem)mnuReport.Items.FindByName("PReport1")).Visible = false;
                        ((DevExpress.Web.MenuItem)mnuReport.Items.FindByName("PReport2")).Visible = false;
                        ((DevExpress.Web.MenuItem)mnuReport.Items.FindByName("PReport3")).Visible = false;

                        ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("abttitle")).Visible = false;
                        ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReportCount")).Visible = false;
                        ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReportList")).Visible = false;

                    }
                    ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReportCount")).Visible = clsAppSetting.ApplicationSetting.IsAdmin;
                    ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReportList")).Visible = clsAppSetting.ApplicationSetting.IsAdmin;
                    
                    // The find-duplicate toolbar item mirrors ShowAnalyticsTool on every fresh
                    // load.
                    if (clsAppSetting.ApplicationSetting.ShowAnalyticsTool)
                    {
                        ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TICFindDuplicate")).Visible = true;
                    }
                    else
                    {
                        ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TICFindDuplicate")).Visible = false;
                    }
                    // These setup helpers run once per fresh load; some are repeated on postbacks:
                    // SetRecycleBin after a delete, UpdateContextMenu for
                    // UpdateContextMenu##TOUPDATE, and fillReportUser for the FILLUSERS actions.
                    SetRecycleBin();

                    UpdateContextMenu("");
                    GenerateEFormMenu();
                    ShowEFormMenu();
                    ShowEmailReminderJobsMenu();
                    fillReportUser();
                    fillprofile();
                    // The report menu is built from every REPORT_CATEGORY row plus reports joined
                    // to USERMASTER, which supplies the owner's USERNAME.
                    DataTable dtCat = objDB.cmdDataTable("SELECT CATEGORYID, CATEGORYNAME FROM REPORT_CATEGORY");
                    string strsql;
                    // Admins see every report. Other users see reports whose SECURITY is '0', plus
                    // reports with SECURITY '1' whose SOWNER is their own UserID.
                    if (clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        strsql = "SELECT REPORTID,REPORTNAME, U.USERNAME, CATEGORYID FROM REPORT_MASTER INNER JOIN USERMASTER U ON REPORT_MASTER.SOWNER =U.USERID";
                    }
                    else
                    {
                        strsql = "SELECT REPORTID,REPORTNAME, U.USERNAME, CATEGORYID FROM REPORT_MASTER INNER JOIN USERMASTER U ON REPORT_MASTER.SOWNER =U.USERID where SECURITY ='0' or (SECURITY ='1' and SOWNER='" + clsAppSetting.ApplicationSetting.UserID.ToString() + "')";
                    }
                    DataTable dtReports = objDB.cmdDataTable(strsql);
                    // The report table is kept in ViewState so the checkIsAdmin postback can tell,
                    // without querying again, whether the user can see any report at all.
                    ViewState["dtReport"] = dtReports;
                    if (dtCat.Rows != null)
                    {
                        // Each category becomes a child of the toolbar's TIReport item and holds
                        // its reports. Example: category row 3 with two reports whose CATEGORYID
                        // is 3 yields one submenu with two items named "TIReport,<REPORTID>".
                        // Category items all carry the plain name "TIReport", so the REPORTID
                        // after the comma is what tells a report item apart. Reports whose
                        // CATEGORYID matches no category row are added nowhere.
                        foreach (DataRow dr in dtCat.Rows)
                        {
                            DevExpress.Web.MenuItem mt = new DevExpress.Web.MenuItem(dr["CATEGORYNAME"].ToString());
                            mt.Name = "TIReport";
                            ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReport")).Items.Add(mt);
                            // DataTable.Select filters the already-loaded dtReports in memory by
                            // the category id written as a quoted string, so no query runs per
                            // category.
                            foreach (DataRow drReport in dtReports.Select("CATEGORYID='" + dr["CATEGORYID"]?.ToString() + "'"))
                            {
                                DevExpress.Web.MenuItem mtr = new DevExpress.Web.MenuItem(drReport["REPORTNAME"].ToString());
                                mtr.Name = "TIReport," + drReport["REPORTID"].ToString();
                                mt.Items.Add(mtr);
                            }
                        }
                        // Reports with no category are attached directly under TIReport, after all
                        // category submenus.
                        foreach (DataRow drReport in dtReports.Select("CATEGORYID IS NULL"))
                        {
                            DevExpress.Web.MenuItem mtr = new DevExpress.Web.MenuItem(drReport["REPORTNAME"].ToString());
                            mtr.Name = "TIReport," + drReport["REPORTID"].ToString();
                            ((DevExpress.Web.MenuItem)ToolbarMain.Items.FindByName("TIReport")).Items.Add(mtr);
                        }
                    }
                    // ClsGrid is created in a using block here and in every grid fill below, so
                    // each instance is disposed once the grid is bound. Grouping is turned off
                    // before the fill, and dtSecurity is emptied first because FillMelranex
                    // receives it by ref; clearing keeps rows from an earlier fill out of it.
                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        objGrid.getColWidth();
                        GrdMain.SettingsBehavior.AllowGroup = false;
                        dtSecurity.Rows.Clear();
                        objGrid.FillMelranex(GrdMain, ref dtSecurity);
                    }
                    SetNoPreview();

                    // Node "0" gets the initial focus if the tree has it; the MW and WORKFLOW
                    // checks further down read TreeMain.FocusedNode, which depends on this step.
                    TreeListNode nod = TreeMain.FindNodeByKeyValue("0");
                    if (nod != null)
                    {
                        nod.Focus();
                    }
                    ((DevExpress.Web.SplitterPane)((DevExpress.Web.SplitterPane)ASPxSplitter1.Panes[1]).Panes[0].Panes[2]).Collapsed = true;
                    // The search tree starts hidden; the ClearSearch, LoadSearch and SearchTree
                    // postbacks are what show it.
                    SearchTree.ClientVisible = false;
                    // TIAdmin is shown when at least one of these holds: admin, any of the listed
                    // rights, or VerifyUser(2) or VerifyUser(3) returning true. Because ||
                    // short-circuits, the VerifyUser calls run only when every earlier check is
                    // false.
                    if (clsAppSetting.ApplicationSetting.getQUERYAUDITTRAILSright || clsAppSetting.ApplicationSetting.IsAdmin || clsAppSetting.ApplicationSetting.getCREATEPROFILEPROPERTYright || clsAppSetting.ApplicationSetting.getCUSTOMIZEFLAGS_ICONSright || clsAppSetting.ApplicationSetting.getEDITWORKFLOWright || clsAppSetting.ApplicationSetting.getCREATEFORMright || VerifyUser(2) || VerifyUser(3))
                    {
                        VisibleHideToolbar("TIAdmin", true);
                    }
                    else
                    {
                        VisibleHideToolbar("TIAdmin", false);
                    }
                    // Delete and Scan start disabled on first load; the explorer-mode and
                    // file-action postbacks enable them again depending on the focused node.
                    EnableDisableToolbar("TIDelete", false);
                    EnableDisableToolbar("TIScan", false);
                    UPToolbar.Update();
                    UPMainTabs.Update();
                    UPSearchTree.Update();
                    UPBtnSearch.Update();
                    UpTopFreeSearch.Update();
                    SaveSearch();
                    Emailtemplates();
                    // A single space as the empty-data text makes an empty GrdMain show a blank
                    // row instead of the grid's built-in empty message.
                    GrdMain.SettingsText.EmptyDataRow = " ";
                    // The status bar shows the text from GetLicenseInfo and the user's full name
                    // after the localized user caption.
                    stbarLic.Text = GetLicenseInfo();
                    stbarUser.Text = Resource.Grid_Cap_User + ": " + clsAppSetting.ApplicationSetting.UserFullName;
                    GetPersonalTask();
                    // Hidden fields pass display settings to client script: tags 3, 6 and 105 are
                    // copied as text, while tags 4, 5 and 104 go through the Int16-to-Boolean
                    // conversion and are upper-cased, so the client and the checks below see
                    // exactly "TRUE" or "FALSE".
                    hdnMainIdleTime.Value = ((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag3, null).ToString();
                    hdnOpenTaskInNewPage.Value = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag4, null))).ToString().ToUpper(Common.getculture());
                    hdnshowdocviewer.Value = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag5, null))).ToString().ToUpper(Common.getculture());
                    hdndocviewerwidth.Value = ((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag6, null).ToString();
                    hdnshowprofile.Value = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag104, null))).ToString().ToUpper(Common.getculture());
                    hdnprofilepanelwidth.Value = ((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag105, null).ToString();
                    // postBackURL keeps only the text after the referrer's last '/', e.g. a
                    // referrer ending in "/app/Login.aspx?r=1" stores "Login.aspx?r=1". With no
                    // referrer the previous postBackURL is left as it was.
                    if (Request.UrlReferrer != null)
                    {
                        clsAppSetting.ApplicationSetting.postBackURL = Request.UrlReferrer.ToString().Substring(Request.UrlReferrer.ToString().LastIndexOf("/") + 1);
                    }
                    double docTreeSplitterWidth = 0.0;
                    // The tree splitter width (tag 2) has commas replaced by dots before parsing,
                    // so a stored "22,5" is read from "22.5". An empty value skips parsing, and a
                    // value that does not parse leaves 0, since TryParse writes 0 on failure.
                    string strdocTreeSplitterWidth = ((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag2, null).ToString();
                    if (!string.IsNullOrEmpty(strdocTreeSplitterWidth))
                    {
                        double.TryParse(strdocTreeSplitterWidth.Replace(",", "."), out docTreeSplitterWidth);
                    }

                    double docViewerWidth = 0.0;
                    // The viewer width is parsed only when the viewer is on; when hdnshowdocviewer
                    // is "FALSE" the width sent to the client stays 0 and the preview button is
                    // unchecked, whatever tag 6 holds.
                    if (hdnshowdocviewer.Value == "TRUE")
                    {
                        if (!string.IsNullOrEmpty(hdndocviewerwidth.Value))
                        {
                            double.TryParse(hdndocviewerwidth.Value, out docViewerWidth);
                        }
                        btnPreivew.Checked = true;
                    }
                    else
                    {
                        btnPreivew.Checked = false;
                    }
                    double profileWidth = 0.0;
                    // The profile panel follows the same rule: its width from tag 105 counts only
                    // when tag 104 gives "TRUE"; otherwise 0 is sent and btnProfile is unchecked.
                    if (hdnshowprofile.Value == "TRUE")
                    {
                        if (!string.IsNullOrEmpty(hdnprofilepanelwidth.Value))
                        {
                            double.TryParse(hdnprofilepanelwidth.Value, out profileWidth);
                        }
                        btnProfile.Checked = true;
                    }
                    else
                    {
                        btnProfile.Checked = false;
                    }
                    string javascriptSet = "";
                    // InvariantCulture keeps a dot as the decimal point in the generated
                    // JavaScript whatever the server culture, e.g. widths 22.5, 30 and 0 produce
                    // "SetPanelSize(22.5,30,0);". Later steps append more calls to this same
                    // string, which is registered once at the end of the first-load block.
                    javascriptSet = string.Format(System.Globalization.CultureInfo.InvariantCulture, "SetPanelSize({0},{1},{2});", docTreeSplitterWidth, docViewerWidth, profileWidth);
                    // Each fresh load resets TWOFAVERIFIED in Session to an encrypted value built
                    // from "FALSE", the ♠ separator and the user's id.
                    Session["TWOFAVERIFIED"] = GalbeRio.ModMain.EncryptString("FALSE♠" + clsAppSetting.ApplicationSetting.UserID, "<ENCRYPTION_KEY>");
                    // When the focused node is MW, the first load opens straight into the grid for
                    // that node: it is focused and toggled closed then open so it ends expanded,
                    // the explorer toolbar replaces the shared-link toolbar, and GrdMain is the
                    // only content view left visible.
                    if (TreeMain.FocusedNode.Key == "MW")
                    {
                        TreeListNode nodMal = TreeMain.FindNodeByKeyValue("MW");
                        if (nodMal != null)
                        {
                            nodMal.Focus();
                            nodMal.Expanded = false;
                            nodMal.Expanded = true;
                        }
                        nodMal = null;
                        explorerToolbar.Attributes.Add("style", "display:block");
                        SharedLinkToolbar.Attributes.Add("style", "display:none");
                        UpTopFreeSearch.Update();
                        mnuReport.ClientVisible = false;
                        GrdWrkFlowMaster.ClientVisible = false;
                        wfFrame.Attributes.Add("style", "display:none");
                        SchCalendar.ClientVisible = false;
                        GrdShare.ClientVisible = false;
                        GrdMain.ClientVisible = true;

                        // GrdMain is filled for the focused node and its DataSource stored in
                        // Session["GridData"]; the rename, flag, status and delete postbacks read
                        // and edit that session table rather than querying again. FocusedRowIndex
                        // -1 leaves no row focused, and AdjustGridSize is appended to the startup
                        // script.
                        using (ClsGrid objGrid = new ClsGrid())
                        {
                            dtSecurity.Rows.Clear();
                            objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                        }
                        Session["GridData"] = GrdMain.DataSource;
                        GrdMain.FocusedRowIndex = -1;
                        SetNoPreview();
                        UPMainTabs.Update();
                        javascriptSet += " AdjustGridSize();";
                    }
                    // A tree whose only node is WORKFLOW gets a workflow-only layout: the workflow
                    // grid is filled in AssignedToMe mode and the WFLOWATM child focused, each
                    // listed toolbar item is disabled, the root and indentation are hidden, and
                    // the workflow grid and frame replace GrdMain and GrdShare.
                    if (TreeMain.Nodes.Count == 1 && TreeMain.Nodes[0].Key == "WORKFLOW")
                    {
                        TreeListNode nodMal = TreeMain.FindNodeByKeyValue("WORKFLOW");
                        if (nodMal != null)
                        {
                            nodMal.Focus();
                            nodMal.Expanded = false;
                            nodMal.Expanded = true;
                        }
                        nodMal = null;
                        using (clsWorkflow objWorkFlow = new clsWorkflow())
                        {
                            objWorkFlow.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.AssignedToMe);
                        }
                        TreeListNode nodWF = TreeMain.FindNodeByKeyValue("WFLOWATM");
                        if (nodWF != null)
                        {
                            nodWF.Focus();
                        }
                        EnableDisableToolbar("TIHome", false);
                        EnableDisableToolbar("TINew", false);
                        EnableDisableToolbar("TIImport", false);
                        EnableDisableToolbar("TIDownload", false);
                        EnableDisableToolbar("TIDelete", false);
                        EnableDisableToolbar("TIRecycleBin", false);
                        EnableDisableToolbar("TITasks", false);
                        EnableDisableToolbar("TIReport", false);
                        EnableDisableToolbar("TIAdmin", false);

                        TreeMain.Settings.ShowRoot = false;
                        TreeMain.Styles.Indent.CssClass = "noIndent";
                        TreeMain.Styles.IndentWithButton.CssClass = "noIndent";

                        explorerToolbar.Attributes.Add("style", "display:block");
                        SharedLinkToolbar.Attributes.Add("style", "display:none");
                        UpTopFreeSearch.Update();
                        SetNoPreview();
                        UPMainTabs.Update();
                        GrdMain.ClientVisible = false;
                        GrdShare.ClientVisible = false;
                        GrdWrkFlowMaster.ClientVisible = true;
                        wfFrame.Attributes.Add("style", "display:block");
                        SchCalendar.ClientVisible = false;
                        // The appended script sizes the workflow grid, asks it for a client
                        // callback, passes the viewer setting from hdnshowdocviewer and sets
                        // populateWF on the client.
                        javascriptSet += "AdjustGridSize_WF1();  _GrdWrkFlowMaster.PerformCallback(); setShowDocViewer('" + hdnshowdocviewer.Value + "'); populateWF=true;";

                        SetNoPreview();
                    }

                    // A WFINSID request value opens a specific workflow instance and takes
                    // precedence over DSTID, which is checked only when WFINSID is absent. The
                    // trimmed value goes through Convert.ToInt32, so text that is not an integer
                    // throws, the outer catch reports it, and the startup script below is then not
                    // registered.
                    if (Request["WFINSID"] != null)
                    {
                        WebWFInstanceID = Request["WFINSID"].ToString().Trim();
                        using (clsWorkflow objWorkFlow = new clsWorkflow())
                        {
                            clsWorkflow.WFFillMode clsWFmode;
                            // InstanceFound reports both whether the instance exists and which
                            // fill mode it belongs to; when it is not found only an alert with
                            // message W19 is queued and the layout built above stays as it is.
                            if (!objWorkFlow.InstanceFound(Convert.ToInt32(WebWFInstanceID), out clsWFmode))
                            {
                                javascriptSet += "alert('" + messages.W19 + "');";
                            }
                            else
                            {
                                TreeListNode node = TreeMain.FindNodeByKeyValue("WORKFLOW");
                                if (node != null)
                                {
                                    node.Focus();
                                    node.Expanded = false;
                                    node.Expanded = true;
                                }
                                node = null;
                                objWorkFlow.fillWorkFlow(GrdWrkFlowMaster, clsWFmode);
                                TreeListNode nodWF;
                                // The fill mode picks the node to focus: AssignedToMe gives
                                // WFLOWATM, ParticipatedByMe gives WFLOWPBM, ManagingAndWatching
                                // gives WFLOWMW, and any other mode focuses nothing while the grid
                                // is still filled in that mode.
                                switch (clsWFmode)
                                {
                                    case clsWorkflow.WFFillMode.AssignedToMe:
                                        nodWF = TreeMain.FindNodeByKeyValue("WFLOWATM");
                                        break;


                                    case clsWorkflow.WFFillMode.ParticipatedByMe:
                                        nodWF = TreeMain.FindNodeByKeyValue("WFLOWPBM");
                                        break;


                                    case clsWorkflow.WFFillMode.ManagingAndWatching:
                                        nodWF = TreeMain.FindNodeByKeyValue("WFLOWMW");
                                        break;

                                    default:
                                        nodWF = null;
                                        break;
                                }
                                if (nodWF != null)
                                {
                                    nodWF.Focus();
                                }
                                UPMainTabs.Update();
                                GrdMain.ClientVisible = false;
                                GrdShare.ClientVisible = false;
                                GrdWrkFlowMaster.ClientVisible = true;
                                wfFrame.Attributes.Add("style", "display:block");
                                // The instance id is passed to the workflow grid's PerformCallback
                                // so the client callback receives it; the Convert.ToInt32 check
                                // above has already required it to be an integer.
                                javascriptSet += "AdjustGridSize_WF1();  _GrdWrkFlowMaster.PerformCallback(" + WebWFInstanceID + "); setShowDocViewer('" + hdnshowdocviewer.Value + "')";

                                SetNoPreview();
                            }
                        }
                    }
                    else if (Request["DSTID"] != null)
                    {
                        // DSTID names an item; if Common.IsFileFolderExist returns false, message
                        // A83 is alerted, otherwise NavigateEformDocument is called with the id
                        // passed through JavaScriptStringEncode, which escapes quotes and
                        // backslashes inside the single-quoted argument.
                        string sDsFileId = Request["DSTID"].ToString().Trim();
                        if (!Common.IsFileFolderExist(sDsFileId))
                        {
                            javascriptSet += "alert('" + messages.A83 + "');";
                        }
                        else
                        {
                            javascriptSet += "NavigateEformDocument('" + HttpUtility.JavaScriptStringEncode(sDsFileId) + "');";
                        }
                    }

                    // All first-load script collected in javascriptSet is registered once, under
                    // the key testFunction, as a startup script, so it runs after the page's
                    // controls exist on the client. A second registration with the same type and
                    // key in the same request would be ignored.
                    Page.ClientScript.RegisterStartupScript(this.GetType(), "testFunction", javascriptSet, true);
                }
                else if (Request[postEventArgumentID].Contains("REFRESHCAL"))
                {
                    // REFRESHCAL clears the preview, reinitialises the calendar and then calls
                    // RefreshGridFromSession.
                    SetNoPreview();
                    SchCalendar_Init();

                    RefreshGridFromSession();
                }
                else if (Request[postEventArgumentID].StartsWith("FILLUSERS"))
                {
                    // The suffix picks which user lookup is visible: FILLUSERS1 shows GridLookup,
                    // FILLUSERS3 shows ASPxGridLookup1, FILLUSERS4 shows GridLookUpGroup and sets
                    // USERLISTBYGROUP true. Any other suffix, such as FILLUSERS2, changes no
                    // visibility and leaves USERLISTBYGROUP as it was, yet still reruns
                    // fillReportUser and refreshes pnlLookup.
                    if (Request[postEventArgumentID] == "FILLUSERS1")
                    {
                        GridLookUpGroup.ClientVisible = false;
                        ASPxGridLookup1.ClientVisible = false;
                        GridLookup.ClientVisible = true;
                        USERLISTBYGROUP = false;
                    }
                    else if (Request[postEventArgumentID] == "FILLUSERS3")
                    {
                        GridLookUpGroup.ClientVisible = false;
                        GridLookup.ClientVisible = false;
                        ASPxGridLookup1.ClientVisible = true;
                        USERLISTBYGROUP = false;
                    }
                    else if (Request[postEventArgumentID] == "FILLUSERS4")
                    {
                        GridLookUpGroup.ClientVisible = true;
                        ASPxGridLookup1.ClientVisible = false;
                        GridLookup.ClientVisible = false;
                        USERLISTBYGROUP = true;
                    }
                    fillReportUser();
                    pnlLookup.Update();
                }
                else if (Request[postEventArgumentID].StartsWith("OPENEFORM♠♠"))
                {
                    // The text after OPENEFORM♠♠ is an id, recorded in Session under
                    // EditEFormID_<id> with itself as the value whatever its prefix. Only ids
                    // starting with WE open a window: the trimmed id is encrypted, URL-encoded for
                    // the query string and passed as eid to eForms/DataCollect.aspx in a new tab.
                    string strid = Request[postEventArgumentID].ToString().Replace("OPENEFORM♠♠", "");
                    Session["EditEFormID_" + strid] = strid;
                    if (strid.ToString().StartsWith("WE"))
                    {
                        strid = HttpUtility.UrlEncode(ModMain.EncryptString(strid.Trim(), "1m22vvv5"));
                        System.Web.UI.ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "popup", "window.open('eForms/DataCollect.aspx?eid=" + strid + "','_blank')", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("WIDTH##"))
                {
                    // WIDTH## is removed and the text up to the next ## is kept, e.g.
                    // "WIDTH##150,90##rest" passes "150,90" to SetGridColumnWidth; with no further
                    // ## the whole remainder is passed.
                    string Widthstr = Request[postEventArgumentID].Replace("WIDTH##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0].ToString();
                    SetGridColumnWidth(Widthstr);
                }
                else if (Request[postEventArgumentID].Contains("RENAME"))
                {
                    Request[postEventArgumentID].Replace("RENAME", "");
                    // The id of GrdMain's focused row is read before the grid is rebound, and the
                    // matching row of the session table then supplies the new NAME. If that id is
                    // also a node in TreeMain, the node's NAME is set to match, so tree and grid
                    // agree without reloading the tree; the search tree is hidden and
                    // AdjustGridSize queued.
                    string sId = GrdMain.GetRowValues(GrdMain.FocusedRowIndex, new string[] { "ID" }).ToString();
                    RefreshGridFromSession();

                    DataRow[] drgrid = ((DataTable)Session["GridData"]).Select("ID='" + sId + "'");
                    TreeListNode nd = TreeMain.FindNodeByKeyValue(sId);
                    if (nd != null)
                    {
                        nd.SetValue("NAME", drgrid[0]["NAME"]);
                    }
                    SearchTree.ClientVisible = false;
                    UPMainTabs.Update();
                    UPMainTree.Update();
                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "AdjustGridSize();", true);
                }
                else if (Request[postEventArgumentID].Contains("FillGrid##"))
                {
                    // The text after FillGrid## is the key of a row to select once the grid is
                    // filled, or empty for no selection. If nothing is focused, node "0" is
                    // focused first, since each test below reads TreeMain.FocusedNode.Key.
                    string clickval = Request[postEventArgumentID].Replace("FillGrid##", "");
                    if (TreeMain.FocusedNode == null)
                    {
                        TreeListNode nd = TreeMain.FindNodeByKeyValue("0");
                        if (nd != null)
                        {
                            nd.Focus();
                        }
                    }
                    
                    // Keys starting with WF show the workflow grid. The three known keys fill it
                    // in their matching mode, hide the saved-search menu and show mnuReport; any
                    // other WF key matches no case but still switches the layout to the workflow
                    // view below.
                    if (TreeMain.FocusedNode.Key.ToString().StartsWith("WF"))
                    {
                        using (clsWorkflow objWorkFlow = new clsWorkflow())
                        {
                            switch (TreeMain.FocusedNode.Key.ToString())
                            {
                                case "WFLOWATM":
                                    objWorkFlow.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.AssignedToMe);
                                    mnuSaveSearch.ClientVisible = false;
                                    mnuReport.ClientVisible = true;
                                    break;
                                case "WFLOWPBM":
                                    objWorkFlow.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.ParticipatedByMe);
                                    mnuSaveSearch.ClientVisible = false;
                                    mnuReport.ClientVisible = true;
                                    break;
                                case "WFLOWMW":
                                    objWorkFlow.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.ManagingAndWatching);
                                    mnuSaveSearch.ClientVisible = false;
                                    mnuReport.ClientVisible = true;
                                    break;
                            }
                        }
                        // The filter held in hdnWFGridfilter is applied after the fill, so a
                        // filter set on the client is kept across these refreshes.
                        GrdWrkFlowMaster.FilterExpression = hdnWFGridfilter.Value;
                        explorerToolbar.Attributes.Add("style", "display:block");
                        SharedLinkToolbar.Attributes.Add("style", "display:none");

                        UpTopFreeSearch.Update();
                        SetNoPreview();
                        UPMainTabs.Update();
                        GrdMain.ClientVisible = false;
                        GrdShare.ClientVisible = false;
                        GrdWrkFlowMaster.ClientVisible = true;
                        wfFrame.Attributes.Add("style", "display:block");
                        SchCalendar.ClientVisible = false;
                        ScriptManager.RegisterClientScriptBlock(Page, GetType(), "alert", "AdjustGridSize_WF1();", true);
                    }
                    else if (TreeMain.FocusedNode.Key.ToString() == "MWSL-SL")
                    {
                        // For MWSL-SL, GrdShare replaces every other content view, the shared-link
                        // toolbar replaces the explorer toolbar, and the list is filled with
                        // active links. The MWSL-RL and MWSL-SR branches below use the same layout
                        // and differ only in which listing fills GrdShare.
                        GrdWrkFlowMaster.ClientVisible = false;
                        wfFrame.Attributes.Add("style", "display:none");
                        SchCalendar.ClientVisible = false;
                        GrdMain.ClientVisible = false;
                        GrdShare.ClientVisible = true;
                        mnuSaveSearch.ClientVisible = false;
                        explorerToolbar.Attributes.Add("style", "display:none");
                        SharedLinkToolbar.Attributes.Add("style", "display:block");
                        UpTopFreeSearch.Update();
                        FillSharedLinkListing(DataListFormat.Active);
                    }
                    else if (TreeMain.FocusedNode.Key.ToString() == "MWSL-RL")
                    {
                        wfFrame.Attributes.Add("style", "display:none");
                        GrdWrkFlowMaster.ClientVisible = false;
                        SchCalendar.ClientVisible = false;
                        GrdMain.ClientVisible = false;
                        GrdShare.ClientVisible = true;
                        mnuSaveSearch.ClientVisible = false;
                        explorerToolbar.Attributes.Add("style", "display:none");
                        SharedLinkToolbar.Attributes.Add("style", "display:block");
                        UpTopFreeSearch.Update();
                        // MWSL-RL lists link requests in the Requested format.
                        FillRequestLinkListing(RequestDataListFormat.Requested);
                    }
                    else if (TreeMain.FocusedNode.Key.ToString() == "MWSL-SR")
                    {
                        wfFrame.Attributes.Add("style", "display:none");
                        GrdWrkFlowMaster.ClientVisible = false;
                        SchCalendar.ClientVisible = false;
                        GrdMain.ClientVisible = false;
                        GrdShare.ClientVisible = true;
                        mnuSaveSearch.ClientVisible = false;
                        explorerToolbar.Attributes.Add("style", "display:none");
                        SharedLinkToolbar.Attributes.Add("style", "display:block");
                        UpTopFreeSearch.Update();
                        // MWSL-SR lists signature requests in the Requested format, passing the
                        // text of the item currently selected in cmbSR as the second argument.
                        FillSignatureRequestListing(RequestDataListFormat.Requested, cmbSR.SelectedItem.ToString());
                    }
                    else if (TreeMain.FocusedNode.Key.ToString() == "CALENDAR")
                    {
                        // CALENDAR fills the calendar and disables New, Scan, Delete, Import and
                        // Download; none of the other FillGrid## branches enable them again, only
                        // the explorer-mode and file-action postbacks do.
                        FillCalender();

                        EnableDisableToolbar("TINew", false);
                        EnableDisableToolbar("TIScan", false);
                        EnableDisableToolbar("TIDelete", false);
                        EnableDisableToolbar("TIImport", false);
                        EnableDisableToolbar("TIDownload", false);
                        mnuSaveSearch.ClientVisible = false;
                        UPMainTabs.Update();
                        UPToolbar.Update();
                    }
                    else
                    {
                        // Every other key shows GrdMain in the explorer layout and hides
                        // mnuReport, the workflow frame, the calendar and GrdShare.
                        explorerToolbar.Attributes.Add("style", "display:block");
                        SharedLinkToolbar.Attributes.Add("style", "display:none");
                        UpTopFreeSearch.Update();

                        mnuReport.ClientVisible = false;
                        wfFrame.Attributes.Add("style", "display:none");
                        GrdWrkFlowMaster.ClientVisible = false;
                        SchCalendar.ClientVisible = false;
                        GrdShare.ClientVisible = false;
                        GrdMain.ClientVisible = true;

                        // Only for keys with an FL, FD or MWRA prefix and the listed exact keys is
                        // the saved-search menu reset from tag 114; for any other key
                        // mnuSaveSearch keeps the visibility an earlier request left.
                        if (TreeMain.FocusedNode.Key.ToString().StartsWith("FL") || TreeMain.FocusedNode.Key.ToString().StartsWith("FD") || TreeMain.FocusedNode.Key.ToString() == "0" || TreeMain.FocusedNode.Key.ToString() == "MW" || TreeMain.FocusedNode.Key.ToString() == "MWCO" || TreeMain.FocusedNode.Key.ToString() == "MWFV" || TreeMain.FocusedNode.Key.ToString() == "MWFL" || TreeMain.FocusedNode.Key.ToString() == "MWFD" || TreeMain.FocusedNode.Key.ToString() == "MWSL" || TreeMain.FocusedNode.Key.ToString().StartsWith("MWRA") || TreeMain.FocusedNode.Key.ToString() == "WORKFLOW")
                        {
                            EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag114, null)));
                            mnuSaveSearch.ClientVisible = EnableSearchOptions;
                        }
                        using (ClsGrid objGrid = new ClsGrid())
                        {
                            dtSecurity.Rows.Clear();
                            objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                        }
                        if (TreeMain.FocusedNode.Key.ToString().StartsWith("FL") || TreeMain.FocusedNode.Key.ToString().StartsWith("FD"))
                        {
                            // Opening an FL or FD key is logged through Common.AddEvent as a
                            // Viewed access event, after the grid has been filled; other keys
                            // record nothing.
                            Common.AddEvent(TreeMain.FocusedNode.Key.ToString(), AuditEvent.Viewed, "", AuditAccess.Access, 2);
                        }
                        Session["GridData"] = GrdMain.DataSource;
                        GrdMain.FocusedRowIndex = -1;
                        // When a row key was passed, that row becomes the only selected and
                        // focused row, and the pager jumps to its page by integer division:
                        // visible index 47 with a page size of 20 gives PageIndex 2, the third
                        // page. The client is told to scroll to it, both search trees are hidden,
                        // and hdnAppMode becomes Explorer.
                        if (clickval != "")
                        {
                            int index = GrdMain.FindVisibleIndexByKeyValue(clickval);
                            GrdMain.Selection.UnselectAll();
                            GrdMain.Selection.SelectRow(index);
                            GrdMain.FocusedRowIndex = index;
                            GrdMain.PageIndex = index / GrdMain.SettingsPager.PageSize;
                            GrdMain.ScrollToVisibleIndexOnClient = index;
                            FolderSearchTree.ClientVisible = false;
                            SearchTree.ClientVisible = false;
                            TreeMain.ClientVisible = true;
                            hdnAppMode.Value = "Explorer";
                        }
                        SetNoPreview();
                        UPToolbar.Update();
                        UPMainTabs.Update();
                        ScriptManager.RegisterClientScriptBlock(Page, GetType(), "alert", "AdjustGridSize();test();", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("FILLSHARELINK##"))
                {
                    // FILLSHARELINK##A lists active shared links and FILLSHARELINK##E expired
                    // ones; any other value does nothing.
                    string shareview = Request[postEventArgumentID].Replace("FILLSHARELINK##", "");
                    if (shareview == "A")
                    {
                        FillSharedLinkListing(DataListFormat.Active);
                    }
                    else if (shareview == "E")
                    {
                        FillSharedLinkListing(DataListFormat.Expired);
                    }
                }
                else if (Request[postEventArgumentID].Contains("FILLREQUESTLINK##"))
                {
                    // For request links, A selects the Requested format and E the Pending one; any
                    // other value does nothing.
                    string shareview = Request[postEventArgumentID].Replace("FILLREQUESTLINK##", "");
                    if (shareview == "A")
                    {
                        FillRequestLinkListing(RequestDataListFormat.Requested);
                    }
                    else if (shareview == "E")
                    {
                        FillRequestLinkListing(RequestDataListFormat.Pending);
                    }
                }
                else if (Request[postEventArgumentID].Contains("FILLSIGNREQUEST##"))
                {
                    // The first character selects Requested (A) or Pending (E); Replace then
                    // removes that letter and the remaining text goes to
                    // FillSignatureRequestListing as its second argument.
                    string shareview = Request[postEventArgumentID].Replace("FILLSIGNREQUEST##", "");
                    if (shareview.Substring(0, 1) == "A")
                    {
                        string shareviewOri = shareview.Replace("A", "");
                        FillSignatureRequestListing(RequestDataListFormat.Requested, shareviewOri);
                    }
                    else if (shareview.Substring(0, 1) == "E")
                    {
                        string shareviewOri = shareview.Replace("E", "");
                        FillSignatureRequestListing(RequestDataListFormat.Pending, shareviewOri);
                    }
                }
                else if (Request[postEventArgumentID] == "FillGrid_EXPLORERMODE##")
                {
                    // Exact match only. Import, Scan and Refresh are enabled first, then narrowed
                    // by the focused key: root "0" disables Import, Scan and Delete, and keys
                    // starting with MW disable Import, Scan, Delete and New. Example: MWFV leaves
                    // only Refresh of these five enabled, while "0" keeps New and Refresh enabled
                    // and any other key enables all five.
                    EnableDisableToolbar("TIImport", true);
                    EnableDisableToolbar("TIScan", true);
                    EnableDisableToolbar("TIRefresh", true);

                    if (TreeMain.FocusedNode.Key == "0")
                    {
                        EnableDisableToolbar("TIImport", false);
                        EnableDisableToolbar("TIScan", false);
                    }
                    else
                    {
                        EnableDisableToolbar("TIImport", !TreeMain.FocusedNode.Key.StartsWith("MW"));
                        EnableDisableToolbar("TIScan", !TreeMain.FocusedNode.Key.StartsWith("MW"));
                    }
                    if (TreeMain.FocusedNode.Key == "0")
                    {
                        EnableDisableToolbar("TIDelete", false);
                    }
                    else
                    {
                        EnableDisableToolbar("TIDelete", !TreeMain.FocusedNode.Key.StartsWith("MW"));
                    }
                    EnableDisableToolbar("TINew", !TreeMain.FocusedNode.Key.StartsWith("MW"));
                    // The page returns to explorer mode with TreeMain visible, GrdMain is refilled
                    // for the focused node and its data saved to Session["GridData"], and the
                    // client is asked to resize the grid and refresh its virtual tree.
                    FolderSearchTree.ClientVisible = false;
                    SearchTree.ClientVisible = false;
                    TreeMain.ClientVisible = true;
                    hdnAppMode.Value = "Explorer";
                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        dtSecurity.Rows.Clear();
                        objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                    }
                    Session["GridData"] = GrdMain.DataSource;
                    GrdMain.FocusedRowIndex = -1;
                    SetNoPreview();
                    UPToolbar.Update();
                    UPMainTabs.Update();
                    ScriptManager.RegisterClientScriptBlock(Page, GetType(), "alert", "AdjustGridSize(); RefreshVirtualTree();", true);
                }
                else if (Request[postEventArgumentID] == "RefreshVirtualTree##")
                {
                    // Only TreeMain's virtual nodes are reloaded; nothing else on the page
                    // changes.
                    TreeMain.RefreshVirtualTree();
                }
                else if (Request[postEventArgumentID].Contains("ClearSearch"))
                {
                    // ClearSearch rereads tag 114, rebuilds the search tree and shows it in place
                    // of TreeMain, empties the search box texts, sets hdnfldsearchin to Melranex
                    // with its localized caption, and shows only the first search button.
                    EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag114, null)));
                    fillSearchTree();
                    TreeMain.ClientVisible = false;
                    btnSearchMain_new1.Text = "";
                    btnSearchMain_new2.Text = "";
                    hdnfldsearchin.Value = "Melranex";
                    btnSearchIn_Main.Text = Resource.MelranexNode;
                    btnSearchMain_new1.ClientVisible = EnableSearchOptions;
                    btnSearchMain_new2.ClientVisible = false;
                    btnSearchMain_new2.Text = "";
                    UpTopFreeSearch.Update();

                    FolderSearchTree.ClientVisible = false;
                    SearchTree.ClientVisible = true;
                    DataTable dt;
                    // The rows of the session search table are removed and accepted on that same
                    // DataTable object, so GrdMain is bound to an empty table that keeps its
                    // columns; with no session table FillSearch receives null. The session entry
                    // is set to null only after that binding.
                    if (Session["DTSEARCH"] != null)
                    {
                        dt = ((DataTable)Session["DTSEARCH"]);
                        dt.Rows.Clear();
                        dt.AcceptChanges();
                    }
                    else
                    {
                        dt = null;
                    }
                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        objGrid.FillSearch(GrdMain, dt);
                    }
                    UPMainTabs.Update();
                    UPFolderSearch.Update();
                    UPMainTree.Update();
                    UPSearchTree.Update();
                    UPBtnSearch.Update();
                    Session["DTSEARCH"] = null;
                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "AdjustGridSize();", true);
                }
                else if (Request[postEventArgumentID].Contains("LoadSearch"))
                {
                    // A LoadSearch suffix of btnSearchMain_new1 or btnSearchMain_new2 reruns that
                    // button's click handler with 0, and the page then switches to Search mode.
                    string typeval = Request[postEventArgumentID].Replace("LoadSearch", "");

                    if (typeval == "btnSearchMain_new1")
                    {
                        btnSearchMain_Click(btnSearchMain_new1, 0);
                    }
                    else if (typeval == "btnSearchMain_new2")
                    {
                        btnSearchMain_Click(btnSearchMain_new2, 0);
                    }
                    hdnAppMode.Value = "Search";
                    // A suffix other than empty or Main is split on '#' and the SAVESEARCH row
                    // whose SSNO equals the first part is deleted, with single quotes doubled
                    // inside the SQL literal; e.g. LoadSearch15#x deletes SSNO '15'. A local
                    // connection is used here, opened, closed and disposed within this block, and
                    // it hides the objDB field.
                    if (typeval != "" && typeval != "Main")
                    {
                        DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        string[] strSearchID = typeval.Split(new char[] { '#' });

                        objDB.cmdExecuteNonQuery("DELETE FROM SAVESEARCH WHERE SSNO ='" + strSearchID[0].Replace("'", "''") + "'");

                        objDB.closeConnection();
                        objDB.Dispose();
                    }

                    // After the saved-search tree is rebuilt, SearchTree is the only tree shown,
                    // btnHome is hidden, and Refresh, Import, Scan and New are disabled;
                    // lblSearchIn and btnSearchIn_Main are shown only when a suffix was given.
                    fillSearchTree();
                    SaveSearch();
                    TreeMain.ClientVisible = false;
                    FolderSearchTree.ClientVisible = false;
                    SearchTree.ClientVisible = true;
                    btnHome.ClientVisible = false;
                    EnableDisableToolbar("TIRefresh", false);
                    EnableDisableToolbar("TIImport", false);
                    EnableDisableToolbar("TIScan", false);
                    EnableDisableToolbar("TINew", false);
                    UPToolbar.Update();

                    mnuSaveSearch.ClientVisible = false;
                    UpTopFreeSearch.Update();
                    if (typeval != "")
                    {
                        lblSearchIn.ClientVisible = true;
                        btnSearchIn_Main.ClientVisible = true;
                        UpTopFreeSearch.Update();
                    }
                    UPBtnSearch.Update();
                    UPFolderSearch.Update();
                    UPMainTree.Update();
                    UPSearchTree.Update();
                    // Unlike ClearSearch, the session search table is used as it is, so GrdMain
                    // shows the last search results; a null entry makes FillSearch receive null.
                    DataTable dt;
                    if (Session["DTSEARCH"] != null)
                    {
                        dt = ((DataTable)Session["DTSEARCH"]);
                    }
                    else
                    {
                        dt = null;
                    }
                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        objGrid.FillSearch(GrdMain, dt);
                    }
                    // If the tree focus is on a WFLOW key, GrdMain is made visible and the
                    // workflow grid hidden so the search results are shown in place of the
                    // workflow list.
                    if (TreeMain.FocusedNode.Key.StartsWith("WFLOW"))
                    {
                        GrdMain.ClientVisible = true;
                        GrdWrkFlowMaster.ClientVisible = false;
                    }

                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "AdjustGridSize();", true);
                    UPMainTabs.Update();

                    // HideLoadingPanel runs only at the end of this branch, in addition to the
                    // HideProcessWindow script queued for every request.
                    HideLoadingPanel();
                }

                else if (Request[postEventArgumentID].Contains("FolderSearch"))
                {

                    // Every FolderSearch variant sets hdnAppMode to FolderSearch, expands the
                    // second inner splitter pane and collapses the third, hides the refine, save,
                    // home and search-in controls, and empties both search boxes; the suffix then
                    // chooses to enter folder search (empty), jump to a result (_Fill#<key>) or
                    // leave it (Clear...).
                    EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag114, null)));
                    string typeval = Request[postEventArgumentID].Replace("FolderSearch", "");
                    hdnAppMode.Value = "FolderSearch";
                    ((DevExpress.Web.SplitterPane)((DevExpress.Web.SplitterPane)ASPxSplitter1.Panes[1]).Panes[0].Panes[1]).Collapsed = false;
                    ((DevExpress.Web.SplitterPane)((DevExpress.Web.SplitterPane)ASPxSplitter1.Panes[1]).Panes[0].Panes[2]).Collapsed = true;
                    btnRefineSearchMain.ClientVisible = false;
                    btnSaveSearchMain.ClientVisible = false;
                    btnHome.ClientVisible = false;
                    mnuSaveSearch.ClientVisible = EnableSearchOptions;
                    lblSearchIn.ClientVisible = false;
                    btnSearchIn_Main.ClientVisible = false;
                    btnSearchMain_new2.ClientVisible = false;
                    btnSearchMain_new1.ClientVisible = EnableSearchOptions;
                    btnSearchMain_new1.Text = "";
                    btnSearchMain_new2.Text = "";
                    UpTopFreeSearch.Update();
                    UPMainTabs.Update();
                    UPBtnSearch.Update();
                    
                    if (typeval.Trim() == "")
                    {
                        // Entering folder search: the handler runs for btnFolderSearch_1,
                        // FolderSearchTree replaces TreeMain, the button text moves to
                        // btnFolderSearch_2, which becomes the visible button, GrdMain is bound to
                        // the table from objGrid.GridTable, and New is disabled.
                        btnFolderSearch_ButtonClick(btnFolderSearch_1);
                        TreeMain.ClientVisible = false;
                        FolderSearchTree.ClientVisible = true;
                        SearchTree.ClientVisible = false;
                        btnFolderSearch_1.ClientVisible = false;
                        btnFolderSearch_2.ClientVisible = true;
                        btnFolderSearch_2.Text = btnFolderSearch_1.Text;
                        btnFolderSearch_1.Text = "";
                        FillFolderSearchTree();
                        GrdMain.DataSource = null;
                        using (ClsGrid objGrid = new ClsGrid())
                        {
                            DataTable  dt = new System.Data.DataTable();
                            dt = objGrid.GridTable();
                            objGrid.FillSearch(GrdMain, dt);
                        }
                        if (TreeMain.FocusedNode.Key.StartsWith("WFLOW") == true)
                        {
                            GrdMain.ClientVisible = true;
                            GrdWrkFlowMaster.ClientVisible = false;
                        }
                        EnableDisableToolbar("TINew", false);
                        UPMainTabs.Update();
                        UPToolbar.Update();
                        UPSearchTree.Update();
                        UPMainTree.Update();
                        UPFolderSearch.Update();
                        UPBTNFOLDERSEARCH.Update();
                    }
                    else if (typeval.StartsWith("_Fill"))
                    {
                        // _Fill#<key> jumps from a folder-search result back to the explorer; the
                        // part after the first '#' is the node key, and a node already present in
                        // TreeMain is simply focused.
                        FillFolderSearchTree();
                        string[] nodekeys = typeval.Split(new char[] { '#' });
                        TreeListNode nodfill = TreeMain.FindNodeByKeyValue(nodekeys[1]);
                        if (nodfill != null)
                        {
                            nodfill.Focus();
                        }
                        else
                        {
                            // Otherwise the page's objDB is reopened and DBO.IDPath returns the
                            // key's path, which is split on backslashes and walked in the order
                            // returned, e.g. "A\B\C" gives A, then B, then C. Each key found is
                            // focused and expanded; a key not yet found makes the currently
                            // focused node collapse and expand before one more lookup, so each
                            // step relies on the expansion done by the step before.
                            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();
                            foreach (var nodeStr in ((string)objDB.cmdExecuteScalar("SELECT DBO.IDPath('" + nodekeys[1].Replace("'", "''") + "','N')", false)).Split(new string[] { "\\" }, StringSplitOptions.None))
                            {
                                nodfill = TreeMain.FindNodeByKeyValue(nodeStr);
                                if (nodfill == null)
                                {
                                    TreeMain.FocusedNode.Expanded = false;
                                    TreeMain.FocusedNode.Expanded = true;
                                    nodfill = TreeMain.FindNodeByKeyValue(nodeStr);
                                    if (nodfill != null)
                                    {
                                        nodfill.Focus();
                                        nodfill.Expanded = false;
                                        nodfill.Expanded = true;
                                    }
                                }
                                else
                                {
                                    nodfill.Focus();
                                    nodfill.Expanded = false;
                                    nodfill.Expanded = true;
                                }
                            }
                        }
                        UPFolderSearch.Update();

                        // The grid is filled with both folders and files of the focused node
                        // (DisplayMode.Both) and saved to Session["GridData"], and the row for the
                        // target key is selected and scrolled to with the same page arithmetic as
                        // the FillGrid## branch.
                        using (ClsGrid objGrid = new ClsGrid())
                        {
                            dtSecurity.Rows.Clear();
                            objGrid.FillFoldersFiles(GrdMain, TreeMain.FocusedNode, ref dtSecurity, DisplayMode.Both);
                        }
                        Session["GridData"] = GrdMain.DataSource;
                        GrdMain.FocusedRowIndex = -1;
                        if (nodekeys[1] != "")
                        {
                            int index = GrdMain.FindVisibleIndexByKeyValue(nodekeys[1]);
                            GrdMain.Selection.UnselectAll();
                            GrdMain.Selection.SelectRow(index);
                            GrdMain.FocusedRowIndex = index;
                            GrdMain.PageIndex = index / GrdMain.SettingsPager.PageSize;
                            GrdMain.ScrollToVisibleIndexOnClient = index;
                        }
                        SetNoPreview();
                        UPMainTabs.Update();
                        // TreeMain is shown again, the other two trees hidden, the folder-search
                        // handler runs for btnFolderSearch_2, and New is enabled.
                        TreeMain.ClientVisible = true;
                        FolderSearchTree.ClientVisible = false;
                        SearchTree.ClientVisible = false;
                        btnFolderSearch_ButtonClick(btnFolderSearch_2);
                        EnableDisableToolbar("TINew", true);
                        UPSearchTree.Update();
                        UPMainTree.Update();
                        UPFolderSearch.Update();
                        UpTopFreeSearch.Update();
                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "AdjustGridSize();", true);
                    }
                    else if (typeval.StartsWith("Clear"))
                    {
                        // A Clear suffix only runs the handler for btnFolderSearch_2; the settings
                        // made above for every variant still apply.
                        btnFolderSearch_ButtonClick(btnFolderSearch_2);
                    }
                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "AdjustGridSize();", true);
                }
                else if (Request[postEventArgumentID].Contains("SearchTree"))
                {
                    // The saved-search tree is cleared, rebuilt and shown instead of TreeMain,
                    // without touching GrdMain.
                    SearchTree.ClearNodes();
                    fillSearchTree();
                    SaveSearch();
                    TreeMain.ClientVisible = false;
                    SearchTree.ClientVisible = true;
                    UPMainTree.Update();
                    UPSearchTree.Update();
                    UPFolderSearch.Update();
                    UPBtnSearch.Update();
                    UpTopFreeSearch.Update();
                }
                else if (Request[postEventArgumentID].Contains("FILLCALENDAR##"))
                {
                    // Only the calendar is filled.
                    FillCalender();
                }
                else if (Request[postEventArgumentID].Contains("UNARCHIVEFILE"))
                {
                    // UNARCHIVEFILE##<ids>##<flag>: ids are comma-separated and the flag is
                    // compared with the literal text "false". Nothing happens unless the focused
                    // node's PATH starts with FD99999998; otherwise the method returns at once,
                    // and the finally block still queues HideProcessWindow. This test must stay
                    // before ARCHIVEFILE, whose keyword is contained in UNARCHIVEFILE.
                    string[] str = Request[postEventArgumentID].Replace("UNARCHIVEFILE##","").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    if (!TreeMain.FocusedNode.GetValue("PATH").ToString().StartsWith("FD99999998"))
                    {
                        return;
                    }
                    // With flag "false", the tree parent of the first id is looked up before
                    // UnarchiveFile runs; afterwards that parent is focused and re-expanded, and
                    // the client receives SetImportToFolderID with its key plus AdjustGridSize.
                    // Any other flag value makes the client run RefreshTreeFromProperty instead.
                    TreeListNode parentNode = null;
                    if (str[1] == "false")
                    {
                        TreeListNode nod = TreeMain.FindNodeByKeyValue(strarr[0]);
                        if (nod != null)
                        {
                            parentNode = nod.ParentNode;
                        }
                    }
                    UnarchiveFile(strarr);
                    if (str[1] == "false")
                    {
                        if (parentNode != null)
                        {
                            parentNode.Focus();
                            parentNode.Expanded = false;
                            parentNode.Expanded = true;
                            string scriptcaltoNodeClick = string.Format("SetImportToFolderID('{0}'); AdjustGridSize();", parentNode.Key);
                            ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", scriptcaltoNodeClick, true);
                        }
                        UPMainTree.Update();
                    }
                    else
                    {
                        ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", "RefreshTreeFromProperty(); ", true);
                    }

                    // GrdMain is refilled for whatever node is focused now. Import and Scan are
                    // enabled only at tree level 2 or deeper, while Refresh, New and Delete are
                    // enabled at any level.
                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        dtSecurity.Rows.Clear();
                        objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                    }
                    if (TreeMain.FocusedNode.Level >= 2)
                    {
                        EnableDisableToolbar("TIImport", true);
                        EnableDisableToolbar("TIScan", true);
                    }
                    EnableDisableToolbar("TIRefresh", true);
                    EnableDisableToolbar("TINew", true);
                    EnableDisableToolbar("TIDelete", true);
                    UPToolbar.Update();
                    UPMainTabs.Update();
                }
                else if (Request[postEventArgumentID].Contains("ARCHIVEFILE"))
                {
                    // ARCHIVEFILE##<a>@<b>##<flag>: the part before '@' fills strArrArchive and
                    // the part after it strarrNonArch, e.g. "ARCHIVEFILE##x,y@z##false" gives [x,
                    // y], [z] and flag "false". The parent lookup, tree refresh, grid refill and
                    // toolbar steps that follow match the UNARCHIVEFILE branch, keyed on the first
                    // id of strArrArchive.
                    string[] str = Request[postEventArgumentID].Replace("ARCHIVEFILE##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strArrBoth = str[0].ToString().Split(new string[] { "@" }, StringSplitOptions.None);
                    string[] strArrArchive = strArrBoth[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    string[] strarrNonArch = strArrBoth[1].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    TreeListNode parentNode = null;
                    if (str[1] == "false")
                    {
                        TreeListNode nod = TreeMain.FindNodeByKeyValue(strArrArchive[0]);
                        if (nod != null)
                        {
                            parentNode = nod.ParentNode;
                        }
                    }
                    ArchiveFile(strArrArchive, strarrNonArch);
                    if (str[1] == "false")
                    {
                        if (parentNode != null)
                        {
                            parentNode.Focus();
                            parentNode.Expanded = false;
                            parentNode.Expanded = true;
                            string scriptcaltoNodeClick = string.Format("SetImportToFolderID('{0}'); AdjustGridSize();", parentNode.Key);
                            ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", scriptcaltoNodeClick, true);
                        }
                        UPMainTree.Update();
                    }
                    else
                    {
                        ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", "RefreshTreeFromProperty(); ", true);
                    }

                    using (ClsGrid objGrid = new ClsGrid())
                    {
                        dtSecurity.Rows.Clear();
                        objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                    }
                    if (TreeMain.FocusedNode.Level >= 2)
                    {
                        EnableDisableToolbar("TIImport", true);
                        EnableDisableToolbar("TIScan", true);
                    }
                    EnableDisableToolbar("TIRefresh", true);
                    EnableDisableToolbar("TINew", true);
                    EnableDisableToolbar("TIDelete", true);
                    UPToolbar.Update();
                    UPMainTabs.Update();
                }
                else if (Request[postEventArgumentID].Contains("DeleteFileFolderList"))
                {
                    // DeleteFileFolderList##<ids>##<flag>: flag and parent handling match the
                    // archive branches, keyed on the first id; DeleteFileFolder's bool result is
                    // used only in Search mode below.
                    string[] str = Request[postEventArgumentID].Replace("DeleteFileFolderList##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    TreeListNode parentNode = null;
                    if (str[1] == "false")
                    {
                        TreeListNode nod = TreeMain.FindNodeByKeyValue(strarr[0]);
                        if (nod != null)
                        {
                            parentNode = nod.ParentNode;
                        }
                    }
                    bool blnDelete = DeleteFileFolder(strarr);
                    if (str[1] == "false")
                    {
                        if (parentNode != null)
                        {
                            parentNode.Focus();
                            parentNode.Expanded = false;
                            parentNode.Expanded = true;
                            string scriptcaltoNodeClick = string.Format("SetImportToFolderID('{0}'); AdjustGridSize();", parentNode.Key);
                            ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", scriptcaltoNodeClick, true);
                        }
                        UPMainTree.Update();
                    }
                    else
                    {
                        ScriptManager.RegisterClientScriptBlock(UPMainTabs, GetType(), "", "RefreshTreeFromProperty();", true);
                    }
                    // In Search mode the grid is not re-queried: when DeleteFileFolder returned
                    // true, each id's row is removed from the session table and GrdMain rebound
                    // with FillSearch. In any other mode the grid is refilled for the focused node
                    // and the toolbar set as after archiving. SetRecycleBin then runs in both
                    // cases.
                    if (hdnAppMode.Value.ToString() == "Search")
                    {
                        if (blnDelete == true)
                        {
                            DataTable dt = (DataTable)(Session["GridData"]);

                            foreach (string ss in strarr)
                            {
                                DataRow[] drgrid = dt.Select("ID='" + ss + "'");
                                dt.Rows.Remove(drgrid[0]);
                                dt.AcceptChanges();
                            }
                            using (ClsGrid objGrid = new ClsGrid())
                            {
                                objGrid.FillSearch(GrdMain, dt);
                            }
                        }
                    }
                    else
                    {
                        using (ClsGrid objGrid = new ClsGrid())
                        {
                            dtSecurity.Rows.Clear();
                            objGrid.FillGrid(GrdMain, TreeMain.FocusedNode, ref dtSecurity);
                        }
                        if (TreeMain.FocusedNode.Level >= 2)
                        {
                            EnableDisableToolbar("TIImport", true);
                            EnableDisableToolbar("TIScan", true);
                        }
                        EnableDisableToolbar("TIRefresh", true);
                        EnableDisableToolbar("TINew", true);
                        EnableDisableToolbar("TIDelete", true);
                    }
                    SetRecycleBin();
                    UPToolbar.Update();
                    UPMainTabs.Update();
                }
                else if (Request[postEventArgumentID].Contains("UpdateContextMenu"))
                {
                    // Only UpdateContextMenu##TOUPDATE, judged by the text up to the next ##,
                    // updates the context menu; any other value is ignored.
                    string sVal = Request[postEventArgumentID].Replace("UpdateContextMenu##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                    if (sVal == "TOUPDATE")
                    {
                        UpdateContextMenu("TOUPDATE");
                    }
                }
                else if (Request[postEventArgumentID].Contains("ClearStatus"))
                {
                    // ClearStatus##<ids>: each comma-separated id needs the CREATEVERSION right.
                    // blnProhibited starts true and turns false when any id lacks it; after the
                    // loop a false value shows message A135 once, while the permitted ids are
                    // still processed.
                    string[] str = Request[postEventArgumentID].Replace("ClearStatus##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);

                    if (str[0] != "")
                    {
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        bool blnProhibited = true;
                        foreach (string strval in strarr)
                        {
                            if (Common.FileFolderRight(strval, RIGHT.CREATEVERSION))
                            {
                                DataRow[] drgrid = null;

                                // Errors are caught per id, reported with Common.Error_Display,
                                // and the loop moves on to the next id.
                                try
                                {
                                    JalraVex.Flag objFlag = new JalraVex.Flag();
                                    // IsFlagMaintainVersion is asked only when a flag exists. An
                                    // FL id whose flag keeps versions is not cleared here: FileID
                                    // is stored in Session, FlagID set to null, the client asked
                                    // to open version notes, and the loop continues with the next
                                    // id.
                                    bool blnFlagExist = objFlag.IsFlagExist(strval);
                                    bool blnFlagMaintainVersion = false;
                                    if (blnFlagExist == true)
                                    {
                                        blnFlagMaintainVersion = objFlag.IsFlagMaintainVersion(strval);
                                    }
                                    if (blnFlagMaintainVersion == true && strval.StartsWith("FL"))
                                    {
                                        Session["FlagID"] = null;
                                        Session["FileID"] = strval;
                                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "javascript:OpenVersionNotes()", true);
                                        objFlag.Dispose();
                                        continue;
                                    }

                                    // The flag is cleared on the id and, for an FL id whose
                                    // session grid row has a LINKTO value, on the linked id too.
                                    // The row's FLAGICON is then set to "-1.png" in
                                    // Session["GridData"] before RefreshGridFromSession is called.
                                    objFlag.Assign_Clear_Flag(FlagOperation.Clear, strval, clsAppSetting.ApplicationSetting.UserID);
                                    drgrid = ((DataTable)Session["GridData"]).Select("[" + ((DataTable)Session["GridData"]).Columns["ID"].ToString() + "] = '" + strval + "'");
                                    if (strval.ToString().Substring(0, 2) == "FL" && drgrid.Length != 0 && drgrid[0]["LINKTO"].ToString() != "")
                                    {
                                        objFlag.Assign_Clear_Flag(FlagOperation.Clear, drgrid[0]["LINKTO"].ToString(), clsAppSetting.ApplicationSetting.UserID);
                                    }
                                    objFlag.Dispose();
                                    drgrid = ((DataTable)Session["GridData"]).Select("[" + ((DataTable)Session["GridData"]).Columns["ID"].ToString() + "] = '" + strval + "'");
                                    if (drgrid.Length != 0)
                                    {
                                        drgrid[0]["FLAGICON"] = "-1.png";
                                    }
                                }
                                catch (Exception ex)
                                {
                                    Common.Error_Display(ex);
                                }
                            }
                            else
                            {
                                blnProhibited = false;
                            }
                        }
                        // The connection opened for this branch is closed once all ids are done,
                        // before any message is shown.
                        objDB.closeConnection();
                        if (!blnProhibited)
                        {
                            Common.ShowMessage(Resource.App_MessageTitle, messages.A135);
                        }

                        RefreshGridFromSession();
                        UPMainTabs.Update();
                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "AdjustGridSize();", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("FLGDV"))
                {
                    // FLGDV##<flagId>##<icon>##<ids>: str[0] is the flag id, str[1] the icon name
                    // without extension and str[2] the comma-separated ids; the first two must
                    // both be non-empty. Example: FLGDV##4##7##a,b assigns flag 4 to a and b and
                    // sets their FLAGICON to "7.png".
                    string[] str = Request[postEventArgumentID].Replace("FLGDV##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[2].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    if (str[0] != "" && str[1] != "")
                    {
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        bool blnProhibited = true;
                        foreach (string strval in strarr)
                        {
                            DataRow[] drgrid = null;
                            JalraVex.Flag objFlag = new JalraVex.Flag();
                            bool blnFlagExist = objFlag.IsFlagExist(strval);
                            bool blnFlagMaintainVersion = false;
                            string strUserName = "";
                            RIGHT enumRightdv;
                            // The right required depends on the item: one that already has a flag
                            // needs OVERWRITEANDDELETE, one without a flag needs CREATEVERSION. An
                            // item lacking the right is skipped and makes A135 show once after the
                            // loop.
                            if (blnFlagExist == true)
                            {
                                enumRightdv = RIGHT.OVERWRITEANDDELETE;
                                blnFlagMaintainVersion= objFlag.IsFlagMaintainVersion(strval);
                            }
                            else
                            {
                                enumRightdv = RIGHT.CREATEVERSION;
                            }
                            drgrid = ((DataTable)Session["GridData"]).Select("[" + ((DataTable)Session["GridData"]).Columns["ID"].ToString() + "] = '" + strval + "'");
                            if (Common.FileFolderRight(strval, enumRightdv))
                            {
                                // For an FL id whose existing flag keeps versions, the requested
                                // flag id goes to Session["FlagID"] with the id in
                                // Session["FileID"], and the client opens version notes instead of
                                // the flag being assigned here.
                                if (blnFlagMaintainVersion == true && strval.StartsWith("FL"))
                                {
                                    Session["FlagID"] = str[0];
                                    Session["FileID"] = strval;
                                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "javascript:OpenVersionNotes()", true);
                                    objFlag.Dispose();
                                    continue;
                                }
                                // The flag is assigned with the user's id, an empty user name and
                                // str[0] converted to int; an FL id whose session row has a LINKTO
                                // value gets the same flag on the linked id.
                                objFlag.Assign_Clear_Flag(FlagOperation.Assign, strval, clsAppSetting.ApplicationSetting.UserID, strUserName, Convert.ToInt32(str[0]));
                                if (strval.Substring(0, 2) == "FL" && drgrid[0]["LINKTO"].ToString() != "")
                                {
                                    objFlag.Assign_Clear_Flag(FlagOperation.Assign, drgrid[0]["LINKTO"].ToString(), clsAppSetting.ApplicationSetting.UserID, strUserName, Convert.ToInt32(str[0]));

                                }
                            }
                            else
                            {
                                objFlag.Dispose();
                                blnProhibited = false;
                                continue;
                            }
                            objFlag.Dispose();

                            // The icon in the session row is updated only in Explorer or Search
                            // mode; with any other hdnAppMode value, such as FolderSearch, the
                            // flag is assigned but the session row keeps its old icon.
                            if (hdnAppMode.Value.ToString() == "Explorer")
                            {
                                drgrid = ((DataTable)Session["GridData"]).Select("[" + ((DataTable)Session["GridData"]).Columns["ID"].ToString() + "] = '" + strval + "'");
                                if (drgrid.Length != 0)
                                {
                                    drgrid[0]["FLAGICON"] = str[1].ToString() + ".png";
                                }
                            }
                            else if (hdnAppMode.Value.ToString() == "Search")
                            {
                                drgrid = ((DataTable)Session["GridData"]).Select("[" + ((DataTable)Session["GridData"]).Columns["ID"].ToString() + "] = '" + strval + "'");
                                if (drgrid.Length != 0)
                                {
                                    drgrid[0]["FLAGICON"] = str[1].ToString() + ".png";
                                }
                            }
                        }
                        if (!blnProhibited)
                        {
                            Common.ShowMessage(Resource.App_MessageTitle, messages.A135);
                        }
                        objDB.closeConnection();
                        RefreshGridFromSession();
                        UPMainTabs.Update();
                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "AdjustGridSize();", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("ADDTOFAV##"))
                {
                    // ADDTOFAV##<ids>: each id with the LIST right is added through
                    // AddToFavorites; ids without it are skipped and produce message A135 once.
                    // The grid's custom callback is then invoked directly on the server with
                    // TREEREFRESH.
                    string[] str = Request[postEventArgumentID].Replace("ADDTOFAV##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    if (str[0] != "")
                    {
                        bool blnProhibited = true;
                        foreach (string strval in strarr)
                        {
                            if (Common.FileFolderRight(strval, RIGHT.LIST))
                            {
                                AddToFavorites(strval);
                            }
                            else
                            {
                                blnProhibited = false;
                            }
                        }
                        if (!blnProhibited)
                        {
                            Common.ShowMessage(Resource.App_MessageTitle, messages.A135);
                        }
                        GrdMain_CustomCallback(GrdMain, new DevExpress.Web.ASPxGridViewCustomCallbackEventArgs("TREEREFRESH"));
                        UPMainTabs.Update();
                    }
                }
                else if (Request[postEventArgumentID].Contains("REMOVEFROMFAV##"))
                {
                    // Mirrors ADDTOFAV##: same LIST check, message and refresh, with
                    // RemoveFromFavorites.
                    string[] str = Request[postEventArgumentID].Replace("REMOVEFROMFAV##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    string[] strarr = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                    if (str[0] != "")
                    {
                        bool blnProhibited = true;
                        foreach (string strval in strarr)
                        {
                            if (Common.FileFolderRight(strval, RIGHT.LIST))
                            {
                                RemoveFromFavorites(strval);
                            }
                            else
                            {
                                blnProhibited = false;
                            }
                        }
                        if (!blnProhibited)
                        {
                            Common.ShowMessage(Resource.App_MessageTitle, messages.A135);
                        }
                        GrdMain_CustomCallback(GrdMain, new DevExpress.Web.ASPxGridViewCustomCallbackEventArgs("TREEREFRESH"));
                        UPMainTabs.Update();
                    }
                }
                else if (Request[postEventArgumentID].Contains("ExportToPDF") ||
                         Request[postEventArgumentID].Contains("ExportToXLS") ||
                         Request[postEventArgumentID].Contains("ExportToXLSX") ||
                         Request[postEventArgumentID].Contains("ExportToRTF") ||
                         Request[postEventArgumentID].Contains("ExportToCSV"))
                {
                    // All five export keywords go to one handler with the full argument text;
                    // ExportToXLSX also contains ExportToXLS, and both lead here.
                    mnuExporter_ItemClick(Request[postEventArgumentID].ToString());
                }
                else if (Request[postEventArgumentID] == "checkIsAdmin")
                {
                    // Uses the report table saved in ViewState on first load: a non-admin who can
                    // see no reports gets message A49; otherwise nothing happens.
                    if (((DataTable)ViewState["dtReport"]).Rows.Count == 0 && !clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        Common.ShowMessage(Resource.App_MessageTitle, messages.A49);
                    }
                }
                else if (SchCalendar.IsCallback)
                {
                    // Reached only when no keyword matched and the request is a calendar callback;
                    // the preview is cleared and the calendar reinitialised.
                    SetNoPreview();
                    SchCalendar_Init();
                }
            }
            catch (Exception ex)
            {
                // An exception from either the first-load or the postback path ends here and is
                // shown through Common.Error_Display; changes already written to the database
                // before it stay written.
                Common.Error_Display(ex);
            }
            finally
            {
                // Queued on every request, including after the early return in UNARCHIVEFILE and
                // after exceptions, so the client is always told to close its process window.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow();", true);//code added to hide loading panel
            }
        }
    }
}
