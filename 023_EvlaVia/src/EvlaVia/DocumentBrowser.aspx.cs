/*
 * Shows a folder and file picker whose grid, breadcrumb tree and type filter are driven by
 * postback arguments from client script. The first request reads query-string options, binds the
 * top-level folder list and stores the mode and filter in ViewState. Later postbacks do one of
 * three things: record a selected node in Session, reload the grid for a folder named in an
 * "ExpandGrid##" argument, or re-filter the last loaded table. Each folder load keeps its table in
 * ViewState, so FilterExtension can narrow it by name pattern without loading again. While
 * rendering, the grid handlers pass row values and the rows of dtSecurity to the client as custom
 * properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Data;


using DevExpress.Web.Data;

namespace EvlaVia
{
    public partial class DocumentBrowser : System.Web.UI.Page
    {

        /// <summary>
        /// Created empty on each request and filled by reference by the ClsGrid loaders, then read
        /// by the two grid handlers later in the same request. Postbacks that skip those loaders
        /// ("Filter", "SELECTEXT##", and the "MW" and "MWRA" lists) leave it with no rows.
        /// </summary>
        private DataTable dtSecurity = new DataTable();
        /// <summary>
        /// Holds the three comma-joined column strings built in GrdMain_CustomJSProperties.
        /// </summary>
        private String[] Securityresults;
        /// <summary>
        /// Filled when a regular folder is expanded. FFpath holds the id half and the name half of
        /// the ABSOLUTENAMEPATH result, and FFNames and FFIDs hold the matching name and id chains.
        /// </summary>
        public string[] FFpath;
        public string[] FFNames;
        public string[] FFIDs;
        /// <summary>
        /// Set during Page_Load and read in GrdMain_CustomJSProperties, which runs later in the
        /// same request. Being a field, it starts false on every request, so the security array is
        /// only sent on the first load and on expand postbacks other than "MW".
        /// </summary>
        bool callCustomJSPropery = false;
        /// <summary>
        /// Used when no openmode is given. After the first request ViewState keeps either "1", "3"
        /// or any other value unchanged, as described where it is stored.
        /// </summary>
        public String mode = "3";
        public String openfor = "OPEN";
        public String IsFromUC = "";
        //mode
        //1 = select for single document check in (only save documents will be used to select destination)
        //2 = selection for Open or Print Document(ponly documents will e shown)
        //3 = selection for combine pdf (documents and combine pdf will be shown)
        public String filter = "0";
        //filter for the file types where 
        //0 = no filter
        //1 = supporting image document types
        //2 = supporting media PDF document types
        //3 = supporting others document types
        public string iconId;
        /// <summary>
        /// Runs before Page_Load, so both number and date formatting and Resources lookups use the
        /// LNCulture app setting. Passing false ignores the user's regional overrides.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false); // to redirect a user back to login page if application is logout

                if (!IsPostBack)
                {
                    DevExpress.Web.ASPxWebControl.RegisterBaseScript(this);

                    GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;
                    // Query-string keys override the field defaults. Absent keys keep mode "3",
                    // openfor "OPEN" and filter "0".
                    if (Request.QueryString["openmode"] != null)
                    { mode = Request.QueryString["openmode"]; }
                    if (Request.QueryString["openfor"] != null)
                    { openfor = Request.QueryString["openfor"]; }
                    if (Request.QueryString["filter"] != null)
                    { filter = Request.QueryString["filter"]; }
                    if (Request.QueryString["UC"] != null)
                    { IsFromUC = Request.QueryString["UC"]; }
                    // SAVE wins over openmode, e.g. "?openmode=3&openfor=SAVE" gives mode "1".
                    if (openfor == "SAVE")
                    { mode = "1"; }
                    dtSecurity.Rows.Clear();
          
                    // dtSecurity is passed by reference so the loader can fill it for the client
                    // security properties.
                    GrdMain.DataSource = new ClsGrid().GetMelranexFolders(ref dtSecurity);
                    GrdMain.DataBind();

                    // Mode 1 preselects the root itself as the destination: the hidden fields get
                    // the root name and the id "DV", and Select is enabled at once. Modes 2 and 3
                    // only change whether several rows can be selected.
                    if (mode == "1")
                    {
                        GrdMain.SettingsBehavior.AllowSelectSingleRowOnly = true;
                        UpdateFFpath.Value = Resources.Resource.MelranexNode;
                        FFIDs = new string[] { "DV" };
                        UpdateFIDs.Value = FFIDs[0];
                        btnSelect.ClientEnabled = true;
                    }

                    else if (mode == "2")
                    {
                        GrdMain.SettingsBehavior.AllowSelectSingleRowOnly = true;
                    }

                    else if (mode == "3")
                    {
                        GrdMain.SettingsBehavior.AllowSelectSingleRowOnly = false;
                    }

                    DDLPath.Value = Resources.Resource.MelranexNode;
                    // Modes 2 and 3 are both stored as "3", so later folder loads pass 3 to
                    // GetFileFolders for either. For example, openmode=2 stores "3" and mode 1
                    // stores "1".
                    if (mode == "2" || mode == "3")
                        ViewState["mode"] = "3";
                    else
                        ViewState["mode"] = mode;
                    ViewState["filter"] = filter;
                    // Must follow the ViewState filter write above, because fillDefaultFileType
                    // reads the filter code from ViewState.
                    fillDefaultFileType();

                      GrdMain.FocusedRowIndex = -1;

                    // Lets GrdMain_CustomJSProperties send the columns filled by
                    // GetMelranexFolders. The type filter stays disabled at the root and is only
                    // enabled once a regular folder path is built.
                    callCustomJSPropery = true;
                    ddlFilter.ClientEnabled = false;
                    BtnMelranex.Text = Resources.Resource.MelranexNode;
                }
                else if (Request[postEventArgumentID].Contains("SELECTEXT##"))
                {
                    // For example, "SELECTEXT##A\B" yields "A\B".
                    String SelectedNode = Request[postEventArgumentID].ToString().Replace("SELECTEXT##", "");
                    bool bCheck = false;
                    bCheck = SelectedNode.Contains('\\');


                    // A value without a backslash counts as a root folder: the user sees the EU1
                    // message followed by "DV" and nothing is stored. The finally block still runs
                    // after the return.
                    if (!bCheck) //if root folder
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EU1 + "\\n{0}\");", "DV"), true);
                        return;
                    }
                    // Only nested paths reach Session, where ExtValues holds the last accepted
                    // selection across requests.
                    if (bCheck)
                        Session["ExtValues"] = SelectedNode;
                }
                else if (Request[postEventArgumentID].Contains("ExpandGrid"))
                {
                    // Starts empty. An MW-prefixed id that matches no case below leaves it empty,
                    // and the grid is bound to no rows.
                    DataTable dtMain = new DataTable();
                    // Clears the client-side selection fields, since the listed rows are about to
                    // change.
                    HdnFFIDs.Value = "";
                    TxtFileNames.Text = "";
                    HdnIconPaths.Value = "";
                    String[] Exvalues;
                    // The argument has the form ExpandGrid##id##second##action##pattern. For
                    // example, "ExpandGrid##F7##x##TREENODECLICK##*.pdf" splits into
                    // ["F7","x","TREENODECLICK","*.pdf"]. Index 1 feeds the subfolder loads, index
                    // 2 the action and index 3 the pattern, so a regular folder needs all four
                    // parts.
                    Exvalues = Request[postEventArgumentID].Replace("ExpandGrid##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    // An empty id becomes "null" so that it takes the same root branch as "DV".
                    if (Exvalues[0] == "")
                        Exvalues[0] = "null";
                   
                    // Root: the top folder list is reloaded and the hidden selection fields are
                    // cleared. As on the first request, mode 1 preselects the root as destination
                    // and other modes disable Select.
                    if (Exvalues[0] == "DV" || Exvalues[0] == "null")
                    {
                        dtMain = new ClsGrid().GetMelranexFolders(ref  dtSecurity);
                        DDLPath.Value = Resources.Resource.MelranexNode;
                        UpdateFIDs.Value = ""; UpdateFNames.Value = ""; UpdateFFpath.Value = "";UpdateIconPath.Value = "";
                        BtnUpLevel.ClientEnabled = false;
                        if (Convert.ToString(ViewState["mode"]) == "1")
                        {
                            UpdateFFpath.Value = Resources.Resource.MelranexNode;
                            FFIDs = new string[] { "DV" };
                            UpdateFIDs.Value = FFIDs[0];
                            btnSelect.ClientEnabled = true;
                        }
                        else { btnSelect.ClientEnabled = false; }
                        ddlFilter.ClientEnabled = false;
                    }
                    else
                    {
                        // "MW" calls FillMyWorkSpace_DocumentBrowser and "MWRA" calls
                        // FillRecentDocument_DocumentBrowser, neither of which touches dtSecurity.
                        // The other codes call GetFileFolders with their own numeric argument and
                        // the fixed "*.*" pattern. Every case writes its code to UpdateFIDs,
                        // clears the other hidden fields and disables the filter and Select; only
                        // "MW" also disables the up-level button.
                        if (Exvalues[0].StartsWith("MW"))
                        {
                            switch (Exvalues[0])
                            {
                                case ("MW"):
                                    {
                                        dtMain = new ClsGrid().FillMyWorkSpace_DocumentBrowser();
                                        DDLPath.Value = Resources.Resource.DVRootNode_Workspace;
                                        UpdateFIDs.Value = "MW"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = false;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWFD"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 10, "*.*");
                                        UpdateFIDs.Value = "MWFD"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWFL"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 11, "*.*");
                                        UpdateFIDs.Value = "MWFL"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWCO"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 5, "*.*");
                                        UpdateFIDs.Value = "MWCO"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWRAC"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 12, "*.*");
                                        UpdateFIDs.Value = "MWRAC"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWRAA"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 13, "*.*");
                                        UpdateFIDs.Value = "MWRAA"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWRAN"):
                                    {
                                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref  dtSecurity, 14, "*.*");
                                        UpdateFIDs.Value = "MWRAN"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                                case ("MWRA"):
                                    {
                                        dtMain = new ClsGrid().FillRecentDocument_DocumentBrowser();
                                        UpdateFIDs.Value = "MWRA"; UpdateFNames.Value = ""; UpdateFFpath.Value = ""; UpdateIconPath.Value = "";
                                        BtnUpLevel.ClientEnabled = true;
                                        ddlFilter.ClientEnabled = false;
                                        btnSelect.ClientEnabled = false;
                                        break;
                                    }
                            }
                        }
                        else
                        {
                            // Regular folder: the stored mode, converted to a short, and the
                            // pattern from the fourth part are passed on. Select is disabled and
                            // up-level is enabled.
                            btnSelect.ClientEnabled = false;
                        dtMain = new ClsGrid().GetFileFolders(Exvalues[0], Exvalues[1], ref dtSecurity, Convert.ToInt16(ViewState["mode"]), Exvalues[3].ToString());
                        BtnUpLevel.ClientEnabled = true;
                        }
                    }



                    // Every id except "MW" requests the security array at render. For "MWRA" the
                    // table has no rows, so three empty strings are sent.
                    if (Exvalues[0] != "MW")
                        callCustomJSPropery = true;

                    // Keeps the unfiltered table so that a later "Filter" postback can apply a
                    // different type without loading again. FilterExtension then binds the grid.
                    ViewState["dtMain"] = dtMain;
                    FilterExtension();

                    // Selection and focus are reset because row indexes now refer to the new list.
                    GrdMain.Selection.UnselectAll();
                    GrdMain.FocusedRowIndex = -1;

                    // The breadcrumb tree sits inside the DDLPath dropdown and is rebuilt from
                    // scratch on every expand. It starts from an "MW" root for MW-prefixed ids and
                    // from a "DV" root otherwise.
                    DevExpress.Web.ASPxTreeView TVPath = (DevExpress.Web.ASPxTreeView)this.DDLPath.FindControl("TVPath");
                    TVPath.Nodes.Clear();
                    DevExpress.Web.TreeViewNode trvMAINexpand;
                    if (Exvalues[0].StartsWith("MW"))
                    {
                        trvMAINexpand = TVPath.Nodes.Add(Resources.Resource.DVRootNode_Workspace, "MW");
                        trvMAINexpand.Image.Url = "images/Folder/MW.png";
                    }
                    else
                    {
                        trvMAINexpand = TVPath.Nodes.Add(Resources.Resource.MelranexNode, "DV");
                        trvMAINexpand.Image.Url = "images/repository.png";
                    }
                    // Root ids stop at the single root node; all other ids add a chain of nodes
                    // beneath it.
                    if (Exvalues[0] != "DV" && Exvalues[0] != "null")
                    {
                        if (Exvalues[0].StartsWith("MW"))
                        {
                            // The three MWRA subcodes first add an intermediate "MWRA" node, so
                            // the chain runs root, MWRA, subcode. DDLPath.KeyValue gets the parent
                            // code ("MWRA" for those three, "MW" for the rest), and the dropdown
                            // shows the deepest node's title.
                            switch (Exvalues[0])
                            {
                                case ("MWFD"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode3, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWFD.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode3;
                                        DDLPath.KeyValue = "MW";
                                        break;
                                    }
                                case ("MWFL"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode8, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWFL.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode8;
                                        DDLPath.KeyValue = "MW";
                                        break;
                                    }
                                case ("MWCO"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode1, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWCO.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode1;
                                        DDLPath.KeyValue = "MW";
                                        break;
                                    }
                                case ("MWRAC"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode4, "MWRA");
                                        trvMAINexpand.Image.Url = "images/Folder/MWRA.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode5, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWRAC.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode5;
                                        DDLPath.KeyValue = "MWRA";
                                        break;
                                    }
                                case ("MWRAN"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode4, "MWRA");
                                        trvMAINexpand.Image.Url = "images/Folder/MWRA.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode7, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWRAN.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode7;
                                        DDLPath.KeyValue = "MWRA";
                                        break;
                                    }
                                case ("MWRAA"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode4, "MWRA");
                                        trvMAINexpand.Image.Url = "images/Folder/MWRA.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode6, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWRAA.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode6;
                                        DDLPath.KeyValue = "MWRA";
                                        break;
                                    }
                                case ("MWRA"):
                                    {
                                        trvMAINexpand = trvMAINexpand.Nodes.Add(Resources.Resource.DVRootNode4, Exvalues[0].ToString());
                                        trvMAINexpand.Image.Url = "images/Folder/MWRA.png";
                                        TVPath.SelectedNode = trvMAINexpand;
                                        DDLPath.Value = Resources.Resource.DVRootNode4;
                                        DDLPath.KeyValue = "MW";
                                        break;
                                    }
                            }
                            TVPath.ExpandAll();
                        }
                        else {
                            // Only regular folders enable the type filter.
                            ddlFilter.ClientEnabled = true;
                            // One connection serves the path query and every icon query in the
                            // loop. The finally block closes it even if one of those queries
                            // throws.
                            DBOperation.clsSQLDBOperation cls = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            cls.OpenConnection();
                            try
                            {
                            // The result has the form "ids>names", each half a backslash-separated
                            // chain. For example, "F1\F7>Docs\Reports" gives FFpath
                            // ["F1\F7","Docs\Reports"], FFIDs ["F1","F7"] and FFNames
                            // ["Docs","Reports"]. Single quotes in the id are doubled before it
                            // goes into the SQL literal.
                            string strPath = cls.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" + Exvalues[0].ToString().Replace("'", "''") + "','N')", false).ToString();
                            FFpath = strPath.Split('>');
                            FFNames = strPath.Split('>')[1].Split('\\');
                            FFIDs = strPath.Split('>')[0].Split('\\');
                            // Each pass nests one node under the previous one, gives it its ICONID
                            // image and selects it, so the deepest node ends up selected. In the
                            // example, i=0 (second-to-last) sets KeyValue to "F1", then i=1 sets
                            // the text to "Reports". The dropdown therefore shows the current
                            // folder and is keyed on its parent.
                            for (int i = 0; i < FFIDs.Length; i++)
                            {
                                trvMAINexpand = trvMAINexpand.Nodes.Add(FFNames[i], FFIDs[i]);
                                trvMAINexpand.Image.Url = "images/Folder/" + cls.cmdExecuteScalar("SELECT ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + FFIDs[i].ToString().Replace("'", "''") + "'", false).ToString() + ".png";
                                string iconpath =trvMAINexpand.Image.Url.ToString();
                                TVPath.SelectedNode = trvMAINexpand;
                                // A single-level path reached by UPLEVEL has no parent, so the key
                                // falls back to "DV". The text is still replaced by the folder
                                // name on the same pass, because that index is also the last.
                                if (!FFpath[1].ToString().Contains("\\") && Exvalues[2] == "UPLEVEL")
                                {
                                    this.DDLPath.KeyValue = "DV"; DDLPath.Text = "DV";
                                }
                                if (i == FFIDs.Length - 1) { DDLPath.Text = FFNames[i]; }
                                if (i == FFIDs.Length - 2) { this.DDLPath.KeyValue = trvMAINexpand.Name.ToString(); DDLPath.Text = trvMAINexpand.Text.ToString(); }
                            }
                            }
                            finally
                            {
                                cls.closeConnection();
                            }
                            TVPath.ExpandAll();
                            // Only tree clicks and up-level moves write the opened folder to the
                            // hidden fields; in the example they receive "F7", "Reports" and
                            // "Docs\Reports".
                            if (Exvalues[2] == "TREENODECLICK" || Exvalues[2] == "UPLEVEL")
                            {
                                UpdateFIDs.Value = FFIDs[FFIDs.Length - 1]; UpdateFNames.Value = FFNames[FFNames.Length - 1]; UpdateFFpath.Value = FFpath[1];
                            }
                        }
                    }

                    // Asks the update panel to refresh so that the grid, tree and hidden fields
                    // reach the client in the partial postback.
                    UPMain.Update();
                }
                else if (Request[postEventArgumentID].Contains("Filter"))
                {
                    // Re-filters the table saved by the last expand, using the type now selected
                    // in ddlFilter.
                    FilterExtension();
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, including the early return for a root selection, so the
                // client's progress window is always hidden.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Loads the type choices for the filter code stored in ViewState. The first column of the
        /// table becomes each item's value, which FilterExtension reads, and the second becomes its
        /// text. The first entry is selected.
        /// </summary>
        private void fillDefaultFileType()
        {
            try
            {
                DataTable dt = new DataTable();
                dt = Common.getOpenvaultFilter(Convert.ToInt16(ViewState["filter"]));
                ddlFilter.DataSource = dt;
                ddlFilter.ValueField = dt.Columns[0].ToString();
                ddlFilter.TextField = dt.Columns[1].ToString();
                ddlFilter.DataBind();
                ddlFilter.SelectedIndex = 0;
                dt.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Narrows the saved table through a DataView instead of reloading. A value of "*.*" keeps
        /// every row; any other value is read as a comma list of name fragments.
        /// </summary>
        private void FilterExtension()
        {
            try
            {
                DataView dv = new DataView((DataTable)ViewState["dtMain"]);
                if (ddlFilter.Value.ToString() != "*.*")
                {
                    string[] folders = ddlFilter.Value.ToString().Split(',');
                    string strfolderFilter = "";
                    for (int i = 0; i < folders.Length; i++)
                    {
                        // For "pdf,doc" the loop builds "NAME LIKE '%pdf%' OR NAME LIKE '%doc%'
                        // OR FFID LIKE '%FD%' ", so rows whose FFID contains FD stay whatever
                        // their name. A single "pdf" gives only its own LIKE plus that FFID
                        // clause.
                        strfolderFilter += string.Format("NAME LIKE '%{0}%' {1} ", folders[i], (i < folders.Length - 1 ? "OR" : " OR FFID LIKE '%FD%'"));
                    }

                    dv.RowFilter = strfolderFilter;
                }
                // Binding fires GrdMain_DataBound, which rebuilds the client row values from the
                // filtered view.
                GrdMain.DataSource = dv;
                GrdMain.DataBind();
                UPMain.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }


        }

        /// <summary>
        /// Sends each of the first three dtSecurity columns as one comma-joined string: rows
        /// (A,1,x) and (B,2,y) give ["A,B","1,2","x,y"]. With no rows, each string is empty. The
        /// body only runs when Page_Load set the flag during this request.
        /// </summary>
        protected void GrdMain_CustomJSProperties(object sender, DevExpress.Web.ASPxGridViewClientJSPropertiesEventArgs e)
        {
            try
            {
                if (callCustomJSPropery)
                {
                    Securityresults = new String[3];
                    for (int rows = 0; rows < Securityresults.Length; rows++)
                    {
                        Securityresults[rows] = String.Join(",", dtSecurity.Rows.OfType<DataRow>().Select(r => r[rows]));
                    }
                    e.Properties["cpSecurity"] = Securityresults;
                }
            }
            catch (Exception exception)
            {
                Common.Error_Display(exception);
            }
        }

        public string[] cpSecurity
        {
            set;
            get;
        }

        /// <summary>
        /// After each bind, sends one "FFID|NAME|PATH|SEID|OWNERID" string per index below
        /// VisibleRowCount as cp_values. Each dtSecurity row is sent as its first three columns
        /// joined by "|" under cpSecurity.
        /// </summary>
        protected void GrdMain_DataBound(object sender, EventArgs e)
        {
            try
            {
                DevExpress.Web.ASPxGridView dataGridView = sender as DevExpress.Web.ASPxGridView;
                List<string> valueList = new List<string>();
                for (int i = 0; i < dataGridView.VisibleRowCount; i++)
                {
                    // GetRowValues returns the five fields in the order named, and they are joined
                    // in that same order.
                    object[] values = dataGridView.GetRowValues(i, "FFID", "NAME", "PATH", "SEID","OWNERID") as object[];
                    string value = values[0].ToString() + "|" + values[1].ToString() + "|" + values[2].ToString() + "|" + values[3].ToString() + "|" + values[4].ToString();
                    valueList.Add(value);
                }
                dataGridView.JSProperties.Add("cp_values", valueList);
                List<string> valueList1 = new List<string>();
                for (int i = 0; i < dtSecurity.Rows.Count; i++)
                {
                    string value = dtSecurity.Rows[i][0].ToString() + "|" + dtSecurity.Rows[i][1].ToString() + "|" + dtSecurity.Rows[i][2].ToString();
                    valueList1.Add(value);
                }

                dataGridView.JSProperties.Add("cpSecurity", valueList1);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

    }
}
