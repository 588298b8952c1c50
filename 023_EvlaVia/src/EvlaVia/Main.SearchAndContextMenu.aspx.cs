/*
 * Handles the main page's quick text search, folder-name search, tree-list callbacks that focus
 * and expand nodes, favourites, grid rebinding from session, and the document-status context menu.
 * A quick search reads the user's last saved conditions from SAVESEARCH, copies them into a fresh
 * condition dataset together with the typed text, runs it through Classes.Search, and leaves the
 * grid table and condition dataset in session under "DTSEARCH" and "DSSAVESEARCH". A folder search
 * turns wildcard text into a LIKE pattern and stores the FOLDERSEARCH procedure's result in
 * Session["DSFOLDERSEARCH"]. The hidden fields hdnAppMode and hdnfldsearchin carry the page mode
 * and search scope between requests. Several handlers share the page-level objDB field and close
 * and dispose it in their finally blocks.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Data;
using System.Data.OleDb;
using System.Collections;
using System.Net.NetworkInformation;
using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web.Data;
using EvlaVia.Classes;
using TwoFactorAuthNet;
using QRCoder;
using System.Management;
using System.Net.Sockets;
using DevExpress.Pdf;
using DevExpress.XtraReports;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;

using Resources;
using Hashtable = System.Collections.Hashtable;
using ArrayList = System.Collections.ArrayList;
using DevExpress.Utils;
using JalraVex.MelranexUserSettings;
using DevExpress.XtraPrintingLinks;
using DevExpress.XtraCharts;
using System.Net.Http;
using DevExpress.XtraEditors;
using DevExpress.Web.ASPxHtmlEditor;
using DBOperation;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        /// <summary>
        /// Two search boxes, btnSearchMain_new1 and btnSearchMain_new2, mirror each other's text.
        /// ButtonIndex 0 runs a quick search with the typed text. ButtonIndex 1 clears both boxes
        /// and resets the scope. Any exception is shown through Common.Error_Display.
        /// </summary>
        protected void btnSearchMain_Click(object sender, int ButtonIndex)
        {
            try
            {
                // The setting is parsed as a 16-bit integer before becoming a bool, so it must be
                // numeric text; any nonzero value enables the options. A missing "objUserSettings"
                // session entry throws here and ends in the catch block.
                EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.General_EnableSearchOption)));
                ASPxButtonEdit btnSearchMain = (ASPxButtonEdit)sender;
                // A click from the first box moves its text to the second box and hides the first.
                // The second box is shown only when search options are enabled.
                if (btnSearchMain.ID == "btnSearchMain_new1")
                {
                    btnSearchMain_new2.Text = btnSearchMain_new1.Text;
                    btnSearchMain_new1.ClientVisible = false;
                    btnSearchMain_new2.ClientVisible = EnableSearchOptions;
                    UpTopFreeSearch.Update();
                }
                else if (btnSearchMain.ID == "btnSearchMain_new2")
                {
                    // A click from the second box copies its text back, so both boxes hold the
                    // same text whichever one was used.
                    btnSearchMain_new1.Text = btnSearchMain_new2.Text;
                }


                if (ButtonIndex == 0)
                {
                    // Blank or whitespace-only text does nothing: no search runs and the mode
                    // stays as it was.
                    if (btnSearchMain.Text.Trim() != "")
                    {
                        Classes.Search objSearch = new Classes.Search() { blnquicksearch = true };

                        // The code below expects this dataset to have tables named "SAVESEARCH"
                        // and "SSPROFILE"; it fills one new row in each as needed.
                        DataSet dsSaveSearchTable = objSearch.CreateSaveSearch();

                        // Assigned to the page-level field, so the finally block below closes it.
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        // The user's last conditions are stored in SAVESEARCH under SSNO equal to
                        // the user id, with quotes doubled. If there is no such row, Rows[0]
                        // throws and the catch block shows the error, so no search runs.
                        DataRow drLastSearchCondition = objDB.cmdDataset("SELECT * FROM SAVESEARCH WHERE SSNO='" + Convert.ToString(clsAppSetting.ApplicationSetting.UserID).Replace("'", "''") + "'").Tables[0].Rows[0];

                        DataRow drNew = dsSaveSearchTable.Tables["SAVESEARCH"].NewRow();
                        // SSNO and SSNAME stay null, so the new row is not tied to any stored
                        // saved search.
                        drNew["SSNO"] = DBNull.Value;
                        drNew["SSNAME"] = DBNull.Value;
                        drNew["CONDFLG"] = drLastSearchCondition["CONDFLG"];
                        // Normalises each flag to "Y" or "N". Anything other than exactly "Y"
                        // becomes "N", including a null column, whose ToString() gives "".
                        if (drLastSearchCondition["SFNAME"].ToString() == "Y")
                            drNew["SFNAME"] = "Y";
                        else
                            drNew["SFNAME"] = "N";
                        if (drLastSearchCondition["SDESC"].ToString() == "Y")
                            drNew["SDESC"] = "Y";
                        else
                            drNew["SDESC"] = "N";
                        if (drLastSearchCondition["SCONT"].ToString() == "Y")
                            drNew["SCONT"] = "Y";
                        else
                            drNew["SCONT"] = "N";
                        if (drLastSearchCondition["SVERSION"].ToString() == "Y")
                            drNew["SVERSION"] = "Y";
                        else
                            drNew["SVERSION"] = "N";
                        if (drLastSearchCondition["SNOTE"].ToString() == "Y")
                            drNew["SNOTE"] = "Y";
                        else
                            drNew["SNOTE"] = "N";


                        // Scope: a saved "MELRANEX" path searches everything. In Explorer mode
                        // the focused folder is used, with the root key "DV" and no focus both
                        // meaning everything. In any other mode the last scope in hdnfldsearchin
                        // is kept.
                        if (drLastSearchCondition["SPATH"].ToString().ToUpper().Trim() == "MELRANEX")
                        {
                            drNew["SPATH"] = "Melranex";

                            btnSearchIn_Main.Text = Resources.Resource.MelranexNode;
                            hdnfldsearchin.Value = "Melranex";
                        }
                        else
                        {
                            if (hdnAppMode.Value.ToString() == "Explorer")
                            {
                                if (drLastSearchCondition["SPATH"].ToString().ToUpper().Trim() == "MELRANEX")
                                {
                                    drNew["SPATH"] = "Melranex";
                                    btnSearchIn_Main.Text = Resources.Resource.MelranexNode;
                                    hdnfldsearchin.Value = "Melranex";
                                }
                                else
                                {
                                    if (TreeMain.FocusedNode == null)
                                    {
                                        drNew["SPATH"] = "Melranex";
                                        btnSearchIn_Main.Text = Resources.Resource.MelranexNode;
                                        hdnfldsearchin.Value = "Melranex";
                                    }
                                    else
                                    {
                                        if (TreeMain.FocusedNode.GetValue("PATH").ToString() == "DV")
                                        {
                                            drNew["SPATH"] = "Melranex";
                                            btnSearchIn_Main.Text = Resources.Resource.MelranexNode;
                                            hdnfldsearchin.Value = "Melranex";
                                        }
                                        else
                                        {
                                            // The focused node's PATH becomes the scope and its
                                            // NODETEXT becomes the button label. hdnfldsearchin
                                            // keeps the path so later searches made outside
                                            // Explorer mode reuse it through the else branch
                                            // below.
                                            drNew["SPATH"] = TreeMain.FocusedNode.GetValue("PATH").ToString();
                                            btnSearchIn_Main.Text = TreeMain.FocusedNode.GetValue("NODETEXT").ToString();
                                            hdnfldsearchin.Value = TreeMain.FocusedNode.GetValue("PATH").ToString();
                                        }
                                    }
                                }
                            }
                            else
                                drNew["SPATH"] = hdnfldsearchin.Value;


                        }

                        // The mode switches to Search only after the scope is chosen. A second
                        // quick search from the results therefore reads hdnfldsearchin instead of
                        // the tree focus.
                        hdnAppMode.Value = "Search";
                        UpTopFreeSearch.Update();


                        // Date, size, owner and related criteria are cleared, so a quick search
                        // never carries them over. Only the folder/file choice, the current-folder
                        // option and the archived option are copied from the last conditions.
                        drNew["FILECREATED"] = DBNull.Value;
                        drNew["CHECKEDBY"] = DBNull.Value;
                        drNew["FROM_DT"] = DBNull.Value;
                        drNew["THROUGH_DT"] = DBNull.Value;
                        drNew["FILEMODE"] = DBNull.Value;
                        drNew["DAYS"] = DBNull.Value;
                        drNew["SIZEMODE"] = DBNull.Value;
                        drNew["FSIZE"] = DBNull.Value;
                        drNew["OWNERID"] = DBNull.Value;
                        drNew["SFOLDERFILE"] = drLastSearchCondition["SFOLDERFILE"];
                        drNew["SRCH_IN_CURNT_FOLDER"] = drLastSearchCondition["SRCH_IN_CURNT_FOLDER"];
                        drNew["ARCHIVED"] = drLastSearchCondition["ARCHIVED"];

                        // When the last conditions had profile search on ("1"), one SSPROFILE row
                        // is added with profile and property ids "-99" and the typed text plus "*"
                        // as the value. For example, "invoice" gives "invoice*".
                        if (drLastSearchCondition["SPROFILE"].ToString() == "1")
                        {
                            drNew["SPROFILE"] = "1";
                            DataRow drSSProfileNew = dsSaveSearchTable.Tables["SSPROFILE"].NewRow();
                            drSSProfileNew["SSNO"] = DBNull.Value;
                            drSSProfileNew["CONDITION"] = Resources.Resource.Search_Cond_AND;
                            drSSProfileNew["PROFILEID"] = "-99";
                            drSSProfileNew["PROPERTYID"] = "-99";
                            drSSProfileNew["PROPERTYVALUE"] = btnSearchMain.Text.Trim() + "*";
                            drSSProfileNew["CRITERIA"] = Resources.Resource.Search_Crit_IS;
                            drSSProfileNew["WITHABOVE"] = "OR";
                            dsSaveSearchTable.Tables["SSPROFILE"].Rows.Add(drSSProfileNew);
                        }
                        else
                            drNew["SPROFILE"] = "0";


                        drNew["VERSION"] = 0;
                        drNew["FLAGNAME"] = DBNull.Value;
                        // SEARCHTEXT holds the trimmed text. TYPEOFSEARCH and SEARCHTAB are fixed
                        // values for this quick search path.
                        drNew["SEARCHTEXT"] = btnSearchMain.Text.Trim();
                        drNew["TYPEOFSEARCH"] = "1";
                        drNew["SEARCHTAB"] = "WEBMAIN";


                        // The row must be added before the call below, which receives the whole
                        // dataset rather than the row.
                        dsSaveSearchTable.Tables["SAVESEARCH"].Rows.Add(drNew);
                        // SEARCHTYPE is set in session before the search executes.
                        HttpContext.Current.Session["SEARCHTYPE"] = "ADVANCED";
                        DataSet dsSearch = objSearch.Advance_Search_Execute(null, dsSaveSearchTable);
                        // Table 1 of the result is copied into dtSecurity. If the result is null,
                        // dtSecurity keeps its earlier value and FillMainGrid still receives the
                        // null dataset.
                        if (dsSearch != null)
                            dtSecurity = dsSearch.Tables[1].Copy();
                        DataTable dtSrchTable = objSearch.FillMainGrid(dsSearch);
                        SetNoPreview();
                        // Both the result table and the condition dataset go to session so later
                        // requests can read them.
                        HttpContext.Current.Session["DTSEARCH"] = dtSrchTable;
                        HttpContext.Current.Session["DSSAVESEARCH"] = dsSaveSearchTable;
                    }

                }
                else if (ButtonIndex == 1)
                {
                    // Reset: both boxes are emptied, the scope returns to "Melranex", and the
                    // first box is shown again if options are enabled. hdnAppMode stays "Search".
                    EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.General_EnableSearchOption)));
                    hdnAppMode.Value = "Search";
                    btnSearchMain_new1.Text = "";
                    btnSearchMain_new2.Text = "";
                    hdnfldsearchin.Value = "Melranex";
                    btnSearchIn_Main.Text = "Melranex";
                    btnSearchMain_new1.ClientVisible = EnableSearchOptions;
                    btnSearchMain_new2.ClientVisible = false;
                    btnSearchMain_new2.Text = "";
                    UpTopFreeSearch.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB is a page field, so this closes whatever instance the field holds, not
                // only one created by this call.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// btnFolderSearch_1 runs a folder-name search. Any other sender clears the search and
        /// returns the page to the explorer tree and grid.
        /// </summary>
        protected void btnFolderSearch_ButtonClick(object source)
        {
            try
            {
                ASPxButtonEdit tbcontrol = (ASPxButtonEdit)source;
                string strsearchtxt;
                string strDivide = tbcontrol.Text.Trim();

                if (tbcontrol.ID == "btnFolderSearch_1")
                {

                    // Skips empty text and text equal to the box's title resource.
                    if (!String.IsNullOrEmpty(strDivide) & strDivide != Resources.Resource.FolderSearch_title)
                    {
                        // Checkstring returning true means the text holds a character that is
                        // invalid in folder names (other than the wildcards * and ?), so nothing
                        // is searched.
                        if (Common.Checkstring(ref strDivide, @"/\:|<>" + "\""))
                            return;

                        // Wildcard translation for the LIKE pattern: "*.*" becomes "%", "rep*"
                        // becomes "rep%", and plain "rep" becomes "%rep%". The LIKE characters
                        // typed are escaped, then each "?" becomes "_".
                        if (strDivide == "*.*")
                            strsearchtxt = "%";
                        else if (strDivide.Contains("*"))
                            strsearchtxt = strDivide.Replace("*", "%");
                        else
                            strsearchtxt = "%" + strDivide + "%";
                        // Escaping runs after the wildcard translation and leaves "%" alone, so
                        // the inserted "%" signs still act as wildcards. A typed "_" is escaped
                        // before each "?" becomes "_". For example, "a_b?" becomes "%a_b?%", then
                        // "%a\_b?%", then "%a\_b_%".
                        ReplaceSpecialSQLCharacters(ref strsearchtxt);
                        strsearchtxt = strsearchtxt.Replace("?", "_");
                        // The result is stored in Session["DSFOLDERSEARCH"] rather than bound
                        // here.
                        FolderSrchTree(strsearchtxt);
                    }
                }
                else
                {
                    // Clearing the folder search shows TreeMain, hides the folder and search
                    // trees, empties both boxes and refreshes every affected update panel.
                    EnableSearchOptions = Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.General_EnableSearchOption)));
                    TreeMain.ClientVisible = true;
                    btnHome.ClientVisible = false;
                    mnuSaveSearch.ClientVisible = EnableSearchOptions;
                    btnFolderSearch_1.ClientVisible = true;
                    btnFolderSearch_2.ClientVisible = false;
                    btnFolderSearch_2.Text = "";
                    btnFolderSearch_1.Text = "";
                    FolderSearchTree.ClientVisible = false;
                    // Requires a focused node; if there is none, this throws and the catch block
                    // shows the error. The "TINew" toolbar item is disabled when the focused key
                    // starts with "MW".
                    EnableDisableToolbar("TINew", !TreeMain.FocusedNode.Key.StartsWith("MW"));
                    SearchTree.ClientVisible = false;
                    UPMainTree.Update();
                    UPBTNFOLDERSEARCH.Update();
                    UPFolderSearch.Update();
                    UPSearchTree.Update();
                    UpTopFreeSearch.Update();
                    string strSelectedNode = "";
                    if (TreeMain.FocusedNode.GetValue("TAG").ToString().StartsWith("DR"))
                        strSelectedNode = TreeMain.FocusedNode.GetValue("PATH").ToString();
                    else
                        strSelectedNode = TreeMain.FocusedNode.GetValue("NODEID").ToString();

                    // The mode returns to Explorer before the grid refresh below.
                    hdnAppMode.Value = "Explorer";

                    // Calls the grid's callback handler in the same request with argument
                    // "TREEREFRESH" instead of waiting for a client callback.
                    GrdMain_CustomCallback(GrdMain, new DevExpress.Web.ASPxGridViewCustomCallbackEventArgs("TREEREFRESH"));
                    UPMainTabs.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Runs the FOLDERSEARCH stored procedure with a LIKE pattern. The five ArrayLists are
        /// parallel: index i in each describes one parameter, so additions must stay aligned across
        /// all five.
        /// </summary>
        private void FolderSrchTree(string strsearchtxt)
        {
            ArrayList parameter = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            ArrayList paramtype = new ArrayList();
            ArrayList paraminout = new ArrayList();
            ArrayList paramsize = new ArrayList();
            DataSet dsSubFolders = null;
            string strQuery = null;
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                strQuery = strsearchtxt;
                // The size of SRCHQUERY is the pattern's own length. An empty pattern would give
                // size 0.
                parameter.Add("SRCHQUERY"); paramvalue.Add(strQuery); paraminout.Add(1); paramtype.Add(SqlDbType.NVarChar); paramsize.Add(strQuery.Length);

                string strFolder = "";

                // The folder is fixed to "DV", so the search always starts from the tree root
                // whatever node is focused.
                strFolder = "DV";

                parameter.Add("FOLDERID"); paramvalue.Add(strFolder); paraminout.Add(1); paramtype.Add(SqlDbType.Char); paramsize.Add(10);
                parameter.Add("UID"); paramvalue.Add(clsAppSetting.ApplicationSetting.UserID); paraminout.Add(1); paramtype.Add(SqlDbType.Char); paramsize.Add(6);

                objDB.OpenConnection();
                dsSubFolders = objDB.storeProcedureDataset("FOLDERSEARCH", parameter, paramvalue, null, paraminout, paramtype, paramsize);
                // The result is kept only when it has at least two tables. Otherwise the previous
                // Session["DSFOLDERSEARCH"] value stays.
                if (dsSubFolders == null || dsSubFolders.Tables.Count < 2) return;

                Session["DSFOLDERSEARCH"] = dsSubFolders;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                parameter = null;
                paramvalue = null;
                paraminout = null;
                paramtype = null;
                paramsize = null;
                dsSubFolders = null;

                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        /// <summary>
        /// Backslash is doubled first, so the backslashes added for "[", "]" and "_" are not
        /// doubled again. For example, a[1]_x becomes a\[1\]\_x. "%" is not escaped.
        /// </summary>
        private void ReplaceSpecialSQLCharacters(ref string str)
        {
            //  In Sql
            /* 
            _ - matches any one Char  (Use Like Instead of =) 
            % - matches any string of Char 
            [] - used for searching the range of special Chars 
           
           */

            if (str.Contains(@"\")) str = str.Replace(@"\", @"\\");

            if (str.Contains("["))
                str = str.Replace("[", @"\[");

            if (str.Contains("]"))
                str = str.Replace("]", @"\]");

            if (str.Contains("_"))
                str = str.Replace("_", @"\_");
        }

        /// <summary>
        /// Handles client callbacks on TreeMain. The argument prefix selects the action: cut/copy,
        /// walking a path for a search hit or a favourite, the calendar node, or a plain node key.
        /// Every path ends with a node focused and expanded when one is found.
        /// </summary>
        protected void TreeMain_CustomCallback(object sender, TreeListCustomCallbackEventArgs e)
        {
            try
            {
                // Arguments starting with "TEST" are ignored.
                if (e.Argument.StartsWith("TEST"))
                {
                    return;
                }

                if (e.Argument.StartsWith("CutCopyFileFolderList##"))
                {
                    //<CUT|COPY>##<ids,>##<target folder>##(not read)##<source folder>
                    string[] arrCuCopy = e.Argument.Replace("CutCopyFileFolderList##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    // Ids are comma separated. An argument with fewer than five "##" parts throws
                    // IndexOutOfRange, which the catch block shows.
                    string[] arrFFIDs = arrCuCopy[1].Split(new string[] { "," }, StringSplitOptions.None);
                    CutCopyFileFolder(arrFFIDs, arrCuCopy[2], arrCuCopy[0], arrCuCopy[4]);
                }
                else
                {
                    DevExpress.Web.ASPxTreeList.TreeListNode nd = null;
                    if (e.Argument.ToString().StartsWith("Search"))
                    {
                        // The database returns a path of node keys separated by backslashes. Each
                        // key is found in turn, then focused and expanded, so the next level's
                        // children are in the tree before the next key is looked up.
                        string strNode = e.Argument.Replace("Search", "");
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        string[] Arr = ((string)(objDB.cmdExecuteScalar("SELECT DBO.IDPath('" + strNode.ToString().Replace("'", "''") + "','N')", false))).Split(new string[] { "\\" }, StringSplitOptions.None);
                        foreach (string str in Arr)
                        {
                            nd = TreeMain.FindNodeByKeyValue(str);
                            // When a key is not found yet, the focused node is collapsed and
                            // re-expanded and the lookup is tried once more. If it still fails,
                            // that key is skipped.
                            if (nd == null)
                            {
                                TreeMain.FocusedNode.Expanded = false;
                                TreeMain.FocusedNode.Expanded = true;
                                nd = TreeMain.FindNodeByKeyValue(str);
                                if (nd != null)
                                {
                                    nd.Focus();
                                    nd.Expanded = false;
                                    nd.Expanded = true;
                                }
                            }
                            else
                            {
                                nd.Focus();
                                nd.Expanded = false;
                                nd.Expanded = true;
                            }
                        }
                        objDB.closeConnection();
                    }
                    else if (e.Argument.ToString().StartsWith("Favourite"))
                    {
                        // Same path walk as the "Search" branch, started from a favourite's id.
                        string strNode = e.Argument.Replace("Favourite", "");
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        string[] Arr = ((string)(objDB.cmdExecuteScalar("SELECT DBO.IDPath('" + strNode.ToString().Replace("'", "''") + "','N')", false))).Split(new string[] { "\\" }, StringSplitOptions.None);
                        foreach (string str in Arr)
                        {
                            nd = TreeMain.FindNodeByKeyValue(str);
                            if (nd == null)
                            {
                                TreeMain.FocusedNode.Expanded = false;
                                TreeMain.FocusedNode.Expanded = true;
                                nd = TreeMain.FindNodeByKeyValue(str);
                                if (nd != null)
                                {
                                    nd.Focus();
                                    nd.Expanded = false;
                                    nd.Expanded = true;
                                }
                            }
                            else
                            {
                                nd.Focus();
                                nd.Expanded = false;
                                nd.Expanded = true;

                            }
                        }

                        objDB.closeConnection();
                    }
                    else if (e.Argument.ToString() == "CALENDAR")
                    {
                        // The calendar data is filled before the node with key "CALENDAR" is
                        // focused.
                        FillCalender();
                        nd = TreeMain.FindNodeByKeyValue(e.Argument);
                        if (nd != null)
                        {
                            nd.Focus();
                            nd.Expanded = false;
                            nd.Expanded = true;
                            SetNoPreview();
                        }
                    }
                    else
                    {
                        // Any other argument is a node key. If it is not found and nothing is
                        // focused, the node "FD99999998" is used. Otherwise the focused node is
                        // re-expanded and the key is looked up again.
                        nd = TreeMain.FindNodeByKeyValue(e.Argument);
                        if (nd == null)
                        {
                            if (TreeMain.FocusedNode == null)
                            {
                                nd = TreeMain.FindNodeByKeyValue("FD99999998");
                            }
                            else
                            {
                                TreeMain.FocusedNode.Expanded = false;
                                TreeMain.FocusedNode.Expanded = true;
                                nd = TreeMain.FindNodeByKeyValue(e.Argument);
                            }
                        }
                    }

                    // Focuses the node found last. For a path walk this is the final key, which is
                    // focused a second time.
                    if (nd != null)
                    {
                        nd.Focus();
                        nd.Expanded = false;
                        nd.Expanded = true;
                        SetNoPreview();
                    }
                }
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        public void ClearFlag(string FFID)
        {

        }


        #region refreshGridfrom session
        /// <summary>
        /// Binds the first table of Session["WORKFLOW"] and clears the selection. A missing session
        /// entry throws a NullReferenceException, which is shown through Common.Error_Display.
        /// </summary>
        public void RefreshWFGridFromSession()
        {

            try
            {

                GrdWrkFlowMaster.DataSource = ((DataSet)Session["WORKFLOW"]).Tables[0];


                GrdWrkFlowMaster.DataBind();
                GrdWrkFlowMaster.Selection.UnselectAll();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// Binds the DataTable in Session["GridData"] and clears the selection. A missing entry
        /// gives a null data source rather than an exception.
        /// </summary>
        public void RefreshGridFromSession()
        {

            try
            {
                GrdMain.DataSource = (DataTable)Session["GridData"];
                GrdMain.DataBind();
                GrdMain.Selection.UnselectAll();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        public void setFlag(string flagId, string FFID, string ImageId)
        {
        }


        /// <summary>
        /// Calls UPDATEFAVORITE with parallel name and value lists. This differs from
        /// RemoveFromFavorites only in passing INTID 0 instead of 1.
        /// </summary>
        private void AddToFavorites(string FFID)
        {
            ArrayList parameter = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            clsSQLDBOperation objDB = null;

            try
            {
                parameter.Add("INTID"); paramvalue.Add(0);
                parameter.Add("FFID"); paramvalue.Add(FFID);
                parameter.Add("UID"); paramvalue.Add(clsAppSetting.ApplicationSetting.UserID);
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                objDB.storeProcedureNonQuery("UPDATEFAVORITE", parameter, paramvalue);
                parameter.Clear();
                paramvalue.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Same procedure as AddToFavorites, with INTID 1.
        /// </summary>
        private void RemoveFromFavorites(string FFID)
        {
            ArrayList parameter = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            clsSQLDBOperation objDB = null;

            try
            {
                parameter.Add("INTID"); paramvalue.Add(1);
                parameter.Add("FFID"); paramvalue.Add(FFID);
                parameter.Add("UID"); paramvalue.Add(clsAppSetting.ApplicationSetting.UserID);
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                objDB.storeProcedureNonQuery("UPDATEFAVORITE", parameter, paramvalue);
                parameter.Clear();
                paramvalue.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        #endregion


        #region Events
        /// <summary>
        /// Only data rows change. For example, a first cell "Author" becomes "Author:", while
        /// header and footer rows are left as they are.
        /// </summary>
        protected void GrdViewProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                // Empty bound cells render as "&nbsp;", so they are blanked instead of getting a
                // trailing colon.
                if (e.Row.Cells[0].Text == "&nbsp;")
                {
                    e.Row.Cells[0].Text = "";
                }
                else
                {
                    e.Row.Cells[0].Text = e.Row.Cells[0].Text + ":";
                }
            }
        }

        #endregion

        /// <summary>
        /// Rebuilds the "DocumentStatus" submenu of the grid context menu from the flag table. If
        /// no item has that name, mnu stays null and the next use throws into the catch block.
        /// Without "TOUPDATE", the flags are added after whatever the submenu already holds.
        /// </summary>
        public void UpdateContextMenu(string flag = "")
        {
            try
            {
                DevExpress.Web.MenuItem mnu = null;
                for (int i = 0; i <= ContextMenuMainGrid.Items.Count - 1; i++)
                {
                    if (ContextMenuMainGrid.Items[i].Name == "DocumentStatus")
                    {
                        mnu = ContextMenuMainGrid.Items[i];
                        break;
                    }
                }

                if (flag == "TOUPDATE")
                {

                    // With "TOUPDATE", the submenu is emptied and "Clear Status" becomes its first
                    // item.
                    mnu.Items.Clear();
                    mnu.Items.Add("Clear Status", "Clear Status");
                }



                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                using (DataTable dtFlag = new clsGetIcon().getFlagIcon())
                {
                    for (int i = 0; i <= dtFlag.Rows.Count - 1; i++)
                    {
                        DevExpress.Web.MenuItem mnuFlag = new DevExpress.Web.MenuItem();
                        mnuFlag.Text = dtFlag.Rows[i]["FLGNAME"].ToString();
                        // The icon path is built from the flag's image id under images\Flags with
                        // a .png extension.
                        mnuFlag.Image.Url = "images\\Flags\\" + dtFlag.Rows[i]["FLAGIMAGEID"].ToString() + ".png";
                        // The item name packs FLAGID and FLAGIMAGEID after the prefix "FLGDV",
                        // separated by "##". For example, flag 3 with image 7 gives "FLGDV##3##7".
                        mnuFlag.Name = "FLGDV##" + dtFlag.Rows[i]["FLAGID"].ToString() + "##" + dtFlag.Rows[i]["FLAGIMAGEID"].ToString();
                        mnu.Items.Add(mnuFlag);
                    }
                }

                // Draws a separator before the second item, the first flag after "Clear Status" (when there is one).
                if (mnu.Items.Count > 1)
                    mnu.Items[1].BeginGroup = true;
                uptMenuGrid.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        /// <summary>
        /// Only disables the "TINewRecord" toolbar item; nothing is shown again here.
        /// </summary>
        private void ShowHideRetention()
        {
            try
            {
                EnableDisableToolbar("TINewRecord", false);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }



        /// <summary>
        /// Reads COMPANYNAME from SETTING. A value of "-1" becomes an empty string. A null becomes
        /// "" through Convert.ToString. On an error, the message is shown and "" is returned.
        /// </summary>
        private string GetLicenseInfo()
        {
            clsSQLDBOperation objDb = new clsSQLDBOperation(Common.GetConnStr());
            string strLicenseInfo = string.Empty;
            try
            {
                objDb.OpenConnection();
                strLicenseInfo = Convert.ToString(objDb.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING", false));
                if(strLicenseInfo.Equals("-1"))
                {
                    strLicenseInfo = "";
                }
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDb != null)
                {
                    objDb.closeConnection();
                    objDb.Dispose();
                }
            }
            return strLicenseInfo;
        }

        #region saveSearchResize
        /// <summary>
        /// Stores the GrdMain column's width in the shared htColumnWidth table, adding the key or
        /// overwriting it. Convert.ToInt32 rounds halves to even, so 120.5 gives 120. An unknown
        /// field name throws, and nothing here catches it.
        /// </summary>
        private void SetGridColumnWidth(string fieldName)
        {
            if (!clsAppSetting.ApplicationSetting.htColumnWidth.Contains(fieldName))
            {
                clsAppSetting.ApplicationSetting.htColumnWidth.Add(fieldName, Convert.ToInt32(GrdMain.Columns[fieldName].Width.Value));
            }
            else
            {
                clsAppSetting.ApplicationSetting.htColumnWidth[fieldName] = Convert.ToInt32(GrdMain.Columns[fieldName].Width.Value);
            }
        }


        #endregion


    }

}
