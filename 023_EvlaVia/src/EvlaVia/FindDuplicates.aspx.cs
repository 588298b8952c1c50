/*
 * Finds duplicate files under a chosen folder and lets the user delete or export them. Page_Load
 * reads the postback event argument as a command. A folder pick stores the folder ID in ViewState,
 * FIND calls the FIND_DUPLICATES stored procedure and binds the rows the user may list, and Delete
 * removes the selected IDs and then posts FIND back to refresh the list. The result table and the
 * security table are kept in ViewState, from which grdDuplicateFiles_DataBinding rebinds the grid
 * on later postbacks and grdDuplicateFiles_DataBound builds the client properties. CustomSort
 * compares file sizes as numbers and keeps FD rows grouped apart from other rows.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Configuration;
using System.Threading;
using System.IO;
using System.Web;
using System.Web.UI;
using DBOperation;
using DevExpress.Web;
using System.Linq;

namespace EvlaVia
{
    public partial class FindDuplicates : System.Web.UI.Page
    {
        /// <summary>
        /// A new page instance is created for each request, so these fields hold data only within
        /// one request; anything that must survive goes through ViewState.
        /// </summary>
        DataSet ds;
        DataTable dtSecurity;
        string FolderID = "";
        DataTable dt;
        DataRow dr;
        clsSQLDBOperation objDB;
        ArrayList arrParam, arrValue,arrSecurity;
        /// <summary>
        /// The duplicate criterion is sent to the stored procedure as DUPBY. It is the selected
        /// radio index, or 0 when nothing is selected.
        /// </summary>
        private int DupBy;

        #region Events
        /// <summary>
        /// Applies the LNCulture app setting to both the formatting culture and the UI culture
        /// before the controls load; false ignores user overrides of the regional settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login is checked before any command is handled.
                Common.CheckUserLogin(false);
                if (IsPostBack)
                {
                    // For a folder pick, the argument looks like "SearchFromFolder##<id>##<name>".
                    // It is split into the folder ID and the display name.
                    if (Request[postEventArgumentID].Contains("SearchFromFolder##"))
                    {
                        string[] str = Request[postEventArgumentID].Replace("SearchFromFolder##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        // "DV" is shown as "Melranex", and FIND also falls back to "DV" when no
                        // folder was picked.
                        if (str[1].ToString() == "DV")
                        {
                            btnLocation.Text = "Melranex";
                        }
                        else
                        {
                            btnLocation.Text = str[1].ToString();
                        }
                        // The folder ID is kept in ViewState because the FIND command arrives in a
                        // later postback.
                        ViewState["FolderID"] = str[0].ToString();
                    }
                    else if (Request[postEventArgumentID] == "FIND")
                    {
                        ds = new System.Data.DataSet();
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        arrParam = new ArrayList();
                        arrValue = new ArrayList();
                        if (ViewState["FolderID"] != null)
                        {
                            FolderID = ViewState["FolderID"].ToString();
                        }
                        else
                        {
                            FolderID = "DV";
                        }

                        if (rbtnDuplicateBy.SelectedIndex == -1)
                        {
                            DupBy = 0;
                        }
                        else
                        {
                            DupBy = rbtnDuplicateBy.SelectedIndex;
                        }

                        
                        // Parameter names and values are paired by their position in arrParam and
                        // arrValue.
                        arrParam.Add("ID");
                        arrValue.Add(FolderID);
                        arrParam.Add("DUPBY");
                        arrValue.Add(DupBy);

                        arrParam.Add("UID");
                        arrValue.Add(clsAppSetting.ApplicationSetting.UserID.ToString());


                        // The try/finally closes and disposes the connection even if the procedure
                        // throws; the exception still reaches the outer catch.
                        objDB.OpenConnection();
                        try
                        {
                            // The procedure fills two tables: table 0 holds the duplicate rows and
                            // table 1 holds security rows, which are looked up by SECURITYID.
                            objDB.storeProcedureDataset("FIND_DUPLICATES", ref ds, arrParam, arrValue,null,null);
                        }
                        finally
                        {
                            objDB.closeConnection();
                            objDB.Dispose();
                        }

                        dt = new System.Data.DataTable();
                        dt.Columns.Add("FID");
                        dt.Columns.Add("FILENAME");
                        dt.Columns.Add("FILESIZE");
                        dt.Columns.Add("DOCID");
                        dt.Columns.Add("SECURITYID");
                        dt.Columns.Add("OWNERID");
                        dt.Columns.Add("LOCATION");
                        dt.Columns.Add("DOCUMENTTYPE");

                        arrSecurity = new ArrayList();

                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            for (int iIndex = 0; iIndex <= ds.Tables[0].Rows.Count - 1; iIndex++)
                            {
                                // Rows owned by the current user are kept without a check. For any
                                // other row, the matching security rows are selected and the row
                                // is dropped unless Common.FileFolderRight grants RIGHT.LIST.
                                if (clsAppSetting.ApplicationSetting.UserID.ToString() != ds.Tables[0].Rows[iIndex]["OWNERID"].ToString())
                                {
                                    DataRow[] drTemp = ds.Tables[1].Select("SECURITYID='" + ds.Tables[0].Rows[iIndex]["SECURITYID"] + "'");
                                    if (!(Common.FileFolderRight(ds.Tables[0].Rows[iIndex]["SECURITYID"].ToString(), ds.Tables[0].Rows[iIndex]["OWNERID"].ToString(), RIGHT.LIST, null, drTemp)))
                                    {
                                        continue;
                                    }
                                    arrSecurity.Add(ds.Tables[0].Rows[iIndex]["SECURITYID"]);
                                }
                                dr = dt.NewRow();
                                dr["FID"] = ds.Tables[0].Rows[iIndex]["FID"].ToString();
                                dr["FILENAME"] = ds.Tables[0].Rows[iIndex]["FILENAME"].ToString();
                                dr["FILESIZE"] = ds.Tables[0].Rows[iIndex]["FILESIZE"].ToString();
                                dr["DOCID"] = ds.Tables[0].Rows[iIndex]["DOCID"].ToString();
                                dr["SECURITYID"] = ds.Tables[0].Rows[iIndex]["SECURITYID"].ToString();
                                dr["OWNERID"] = ds.Tables[0].Rows[iIndex]["OWNERID"].ToString();

                                // LOCATION is cut at the last backslash, so
                                // "Cab\Drawer\report.pdf" becomes "Cab\Drawer". A value without a
                                // backslash is kept whole.
                                if (ds.Tables[0].Rows[iIndex]["LOCATION"].ToString().Contains("\\"))
                                {
                                    dr["LOCATION"] =ds.Tables[0].Rows[iIndex]["LOCATION"].ToString().Substring(0, ds.Tables[0].Rows[iIndex]["LOCATION"].ToString().LastIndexOf("\\"));

                                }
                                else
                                {
                                    dr["LOCATION"] = ds.Tables[0].Rows[iIndex]["LOCATION"].ToString();
                                }
                                               
                                dr["DOCUMENTTYPE"] = ds.Tables[0].Rows[iIndex]["DOCUMENTTYPE"].ToString();
                                dt.Rows.Add(dr);
                            }
                        }

                        // Both tables are stored so that later postbacks can rebind the grid and
                        // rebuild the client properties without calling the procedure again.
                        ViewState["dtTables"] = dt;
                        ViewState["dtSecurity"] = ds.Tables[1];

                        // This tests the procedure's row count, not dt, so when every row was
                        // filtered out the grid is bound to the empty dt.
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            grdDuplicateFiles.DataSource = dt;
                            grdDuplicateFiles.DataBind();
                            grdDuplicateFiles.ClearSort();
                            // The sort follows the raw SelectedIndex: 0 sorts by FILENAME and 1 by
                            // FILESIZE (through CustomSort). With no selection, the grid is left
                            // unsorted even though DUPBY was sent as 0.
                            if (rbtnDuplicateBy.SelectedIndex == 0)
                            {
                                grdDuplicateFiles.SortBy(grdDuplicateFiles.Columns["FILENAME"], DevExpress.Data.ColumnSortOrder.Ascending);
                            }
                            else if (rbtnDuplicateBy.SelectedIndex == 1)
                            {
                                grdDuplicateFiles.SortBy(grdDuplicateFiles.Columns["FILESIZE"], DevExpress.Data.ColumnSortOrder.Ascending);
                            }
                        }
                        else
                        {
                            grdDuplicateFiles.DataSource = null;
                            grdDuplicateFiles.DataBind();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("Delete##"))
                    {
                        // The argument looks like "Delete##<id>,<id>,...". Only the first
                        // ##-separated part is used, split on commas.
                        string[] str = Request[postEventArgumentID].Replace("Delete##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        string[] selectedItems = str[0].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                        DeleteFileFolder(selectedItems);
                        // After deleting, the client is made to post back with FIND, so the list
                        // is rebuilt from the database whatever DeleteFileFolder returned.
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                          "alert", "__doPostBack('" + upFindDuplicate.ClientID + "', 'FIND');", true);

                    }

                }
                // This is registered on every request, first loads included, to hide the client's
                // progress window.
                ScriptManager.RegisterClientScriptBlock((System.Web.UI.Page)this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Exports the grid in the format named by the clicked menu item, and the help item does
        /// nothing. The ICON column is hidden before writing, so an unmatched item name only hides
        /// that column.
        /// </summary>
        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                if (e.Item.Name.ToString() == "TIHelpMain")
                {
                    return;
                }

                UpdatePanel1.Update();

                exporter.GridView.Columns["ICON"].Visible = false;
                exporter.FileName = "DuplicateFileList";
                switch (e.Item.Name.ToString())
                {
                    case "TIPDF":
                        exporter.WritePdfToResponse();
                        break;
                    case "TIXLS":
                        exporter.WriteXlsToResponse();
                        break;
                    case "TIXLSX":
                        exporter.WriteXlsxToResponse();
                        break;
                    case "TIRTF":
                        exporter.WriteRtfToResponse();
                        break;
                    case "TICSV":
                        exporter.WriteCsvToResponse();
                        break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

      
        /// <summary>
        /// Publishes data to client script through JSProperties. cp_values holds one
        /// "FID|FILENAME|FILESIZE|DOCID|LOCATION|SECURITYID|OWNERID" string per visible row, with
        /// LOCATION placed before SECURITYID. cpSecurity holds the first three columns of each
        /// security row joined by '|'.
        /// </summary>
        protected void grdDuplicateFiles_DataBound(object sender, EventArgs e)
        {
            try
            {
                dtSecurity = new DataTable();
                // If ViewState holds no security table, reading its rows below throws and the
                // error goes to Common.Error_Display.
                dtSecurity = (DataTable)ViewState["dtSecurity"];
                ASPxGridView grid = sender as ASPxGridView;
                List<string> values = new List<string>();
                for (int i = 0; i < grid.VisibleRowCount; i++)
                {
                    var rowValues = grid.GetRowValues(i, new string[] { "FID", "FILENAME", "FILESIZE", "DOCID", "LOCATION", "SECURITYID", "OWNERID" }) as object[];
                    string value = rowValues[0].ToString() + "|" + rowValues[1].ToString() + "|" + rowValues[2].ToString() + "|" + rowValues[3].ToString() + "|" + rowValues[4].ToString() + "|" + rowValues[5].ToString() + "|" + rowValues[6].ToString();
                    values.Add(value); 
                }
                if (values.Count > 0)
                {
                    // The key is removed before adding so the new list replaces any older one.
                    // When no rows are visible, the key is left as it was.
                    if (grid.JSProperties.ContainsKey("cp_values"))
                    {
                        grid.JSProperties.Remove("cp_values");
                    }
                    grid.JSProperties.Add("cp_values", values);
                }

                List<string> listrights = new List<string>();
                for (int index1 = 0; index1 < dtSecurity.Rows.Count; ++index1)
                {
                    string sValue = dtSecurity.Rows[index1][0].ToString() + "|" + dtSecurity.Rows[index1][1].ToString() + "|" + dtSecurity.Rows[index1][2].ToString();
                    listrights.Add(sValue);
                }
                if (listrights.Count > 0)
                {
                    if (grid.JSProperties.ContainsKey("cpSecurity"))
                    {
                        grid.JSProperties.Remove("cpSecurity");
                    }
                    grid.JSProperties.Add("cpSecurity", listrights);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Sets each data row's icon from the file's extension without the dot. For example,
        /// report.pdf uses images\Folder\pdf.png if that file exists on disk, and otherwise
        /// images\Folder\others.png.
        /// </summary>
        protected void grdDuplicateFiles_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                // Pager-empty, empty-data and filter rows are skipped before FILENAME and the img
                // template are read.
                if (e.RowType == DevExpress.Web.GridViewRowType.PagerEmptyRow || e.RowType == DevExpress.Web.GridViewRowType.EmptyDataRow || e.RowType == DevExpress.Web.GridViewRowType.Filter)
                {
                    return;
                }

                string file = "";

                file = Path.GetExtension(Convert.ToString(e.GetValue("FILENAME"))).Replace(".", "");

                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + file + ".png")))
                {
                    file = string.Format("images\\Folder\\{0}.png", file);
                }
                else
                {
                    file = @"images\Folder\others.png";
                }

                // The img control is taken from the row's cell template, looked up by
                // VisibleIndex.
                System.Web.UI.WebControls.Image img = grdDuplicateFiles.FindRowCellTemplateControl(e.VisibleIndex, null, "img") as System.Web.UI.WebControls.Image;               
                img.ImageUrl = file;
               

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

          

        }
        /// <summary>
        /// Supplies the ViewState table as the data source whenever the grid binds, so sorting and
        /// exporting work on the stored FIND result.
        /// </summary>
        protected void grdDuplicateFiles_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grd = (ASPxGridView)sender;
            if (ViewState["dtTables"] != null)
            {
                grdDuplicateFiles.DataSource = (DataTable)ViewState["dtTables"];
            }
        }

        #endregion

        #region Method
        /// <summary>
        /// Deletes the selected IDs and returns whether a delete ran. A single ID goes through
        /// retention, existence, drawer, document-type and workflow checks, and some failures show
        /// a message. Several IDs are deleted in one batch call, and only the first ID decides
        /// whether the emptiness check applies.
        /// </summary>
        private bool DeleteFileFolder(string[] IDs)
        {
            try
            {
                // Splitting always gives at least one element, so an empty selection arrives here
                // as one empty ID.
                if (IDs.Count() == 1)
                {
                    if (Common.IsRetentionApplied(IDs[0]))
                    {
                        return false;
                    }

                    if (Common.IsFileFolderExist(IDs[0]))
                    {
                        if (Common.IsDrawer(IDs[0]))
                        {
                            // A drawer that still has children is refused with message A32.
                            if (Common.HasChild(IDs[0]))
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A32);

                                return false;
                            }

                            ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();
                            DDBusiness.DeleteDrawer(IDs[0]);
                            return true;
                        }
                        else if (IDs[0].Substring(0, 2) == "FL")
                        {

                            // Only document type "0" is deleted here; any other type returns false
                            // without a message.
                            if (Common.GetDocumentType(IDs[0]) == "0")
                            {


                                if (!Common.IsFileUnderWorkflowProcess(IDs[0]))
                                {
                                    ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();

                                    // An ID ending in .LNK, in any letter case, is removed only
                                    // from CONTAINER by a direct statement instead of through
                                    // ClsDeleteFileFolders.
                                    if (Path.GetExtension(IDs[0]).ToUpper(Common.getculture()) == ".LNK")
                                    {
                                        clsSQLDBOperation objDB;
                                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                                        objDB.OpenConnection();
                                        objDB.cmdExecuteNonQuery("DELETE FROM CONTAINER WHERE FILEID='" + IDs[0].Replace("'", "''") + "'", null, null, null, null);
                                        objDB.closeConnection();
                                        objDB.Dispose();
                                        return true;
                                    }
                                    return DDBusiness.Delete(IDs[0]);
                                }
                                else
                                {
                                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6);
                                    return false;
                                }
                            }
                            return false;
                        }
                        else
                        {
                            // IDs that are neither drawers nor start with "FL" need only the
                            // workflow check.
                            if (!Common.IsFileUnderWorkflowProcess(IDs[0]))
                            {
                                ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();

                                return DDBusiness.Delete(IDs[0]);
                            }
                            else
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6);
                                return false;
                            }
                        }
                    }
                    else
                    {
                        // A missing item shows message A44.
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A44);

                        return false;
                    }
                }
                else
                {

                    if (Common.IsDrawer(IDs[0]))
                    {
                        // When the first ID is a drawer and Common.AllCabinets holds for the whole
                        // set, Common.CheckForEmptyCabinets must pass. Otherwise message A32 is
                        // shown and nothing is deleted.
                        if (Common.AllCabinets(IDs))
                        {
                            if (!Common.CheckForEmptyCabinets(IDs))
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A32);

                                return false;
                            }
                            ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();
                            DDBusiness.Delete(IDs);
                            return true;
                        }
                        else
                        {
                            // A set whose first ID is a drawer but which fails Common.AllCabinets
                            // is deleted without the emptiness check.
                            ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();
                            DDBusiness.Delete(IDs);
                            return true;
                        }
                    }
                    else
                    {

                        ClsDeleteFileFolders DDBusiness = new ClsDeleteFileFolders();

                        DDBusiness.Delete(IDs);

                        return true;

                    }

                }
            }
            catch (Exception ex)
            {
                // Any error is shown and reported as no delete, including a short ID that makes
                // Substring throw.
                Common.Error_Display(ex);
                return false;
            }

        }

        #endregion
        protected void upFindDuplicate_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void grdDuplicateFiles_CustomColumnSort(object sender, CustomColumnSortEventArgs e)
        {
            CustomSort(e);
        }
        /// <summary>
        /// Takes over the grid's comparison of two rows. FILESIZE compares numbers parsed from "KB"
        /// text, and every other column compares strings with prefixes that keep FD rows and other
        /// rows in separate groups.
        /// </summary>
        private void CustomSort(CustomColumnSortEventArgs e)
        {

            try
            {
                if (e.Column.FieldName == "FILESIZE")
                {
                    double Value1 = 0;
                    double Value2 = 0;

                    if (e.Value1 == null)
                    {
                        Value1 = 0;
                    }
                    else if (e.Value1.ToString().Contains("KB") == true)
                    {
                        // Values containing "KB" are parsed by dropping their last three
                        // characters, using the current culture, so "12.5 KB" gives 12.5. A null
                        // value or text without "KB" stays 0.
                        Value1 = Convert.ToDouble(e.Value1.ToString().Substring(0, e.Value1.ToString().Length - 3));
                    }

                    if (e.Value2 == null)
                    {
                        Value2 = 0;
                    }
                    else if (e.Value2.ToString().Contains("KB") == true)
                    {
                        Value2 = Convert.ToDouble(e.Value2.ToString().Substring(0, e.Value2.ToString().Length - 3));
                    }


                    // Handled is set only after parsing, so when a parse error is caught below,
                    // the grid's own comparison is used for that pair.
                    e.Handled = true;

                    if (e.SortOrder == DevExpress.Data.ColumnSortOrder.Ascending)
                    {
                        // The chosen direction is also written to the shared sortString setting.
                        clsAppSetting.ApplicationSetting.sortString = "SIZE ASC";

                    }
                    else
                    {
                        // In descending order, zero sizes become 9999999999, so they compare above
                        // every parsed size.
                        if (Value1 == 0)
                        {
                            Value1 = 9999999999;
                        }
                        if (Value2 == 0)
                        {
                            Value2 = 9999999999;
                        }


                        clsAppSetting.ApplicationSetting.sortString = "SIZE DESC";
                    }

                    if (Value1 == Value2)
                    {
                        e.Result = 0;
                    }
                    else
                    {
                        // The result is -1, 0 or 1; for example, 3.0 against 12.5 gives -1.
                        e.Result = Value1 < Value2 ? -1 : 1;
                    }

                }
                else
                {
                    string Value1Place = "";
                    string Value2Place = "";




                    // In ascending order, rows whose FID starts with "FD", and rows without an
                    // FID, get "b_", and the rest get "c_". Descending swaps the two prefixes, so
                    // the groups compare the other way round.
                    if (e.SortOrder == DevExpress.Data.ColumnSortOrder.Ascending)
                    {
                        Value1Place = "b_";
                        Value2Place = "c_";
                    }
                    else
                    {
                        Value1Place = "c_";
                        Value2Place = "b_";
                    }
                    string Value1 = "";
                    string Value2 = "";

                    if (e.Value1 == null)
                    {
                        Value1 = "";
                    }
                    else
                    {

                        Value1 = e.Value1.ToString();
                    }

                    if (e.Value2 == null)
                    {
                        Value2 = "";
                    }
                    else
                    {
                        Value2 = e.Value2.ToString();
                    }



                    if (e.GetRow1Value("FID") != null)
                    {
                        if (e.GetRow1Value("FID").ToString().StartsWith("FD"))
                        {
                            Value1 = Value1Place + Value1;
                        }
                        else
                        {
                            Value1 = Value2Place + Value1;
                        }
                    }
                    else
                    {
                        Value1 = Value1Place + Value1;
                    }



                    if (e.GetRow2Value("FID") != null)
                    {
                        if (e.GetRow2Value("FID").ToString().StartsWith("FD"))
                        {
                            Value2 = Value1Place + Value2;
                        }
                        else
                        {
                            Value2 = Value2Place + Value2;
                        }
                    }
                    else
                    {
                        Value2 = Value1Place + Value2;
                    }


                    e.Handled = true;

                    // For example, in ascending order an FD row named "Zeta" becomes "b_Zeta" and
                    // another row named "Alpha" becomes "c_Alpha", so the FD row compares lower
                    // (-1) despite its name. string.Compare uses the current culture here.
                    int res = string.Compare(Value1, Value2);
                    e.Result = res != 0 ? ((res > 0) ? 1 : -1) : 0;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }


        }
    }
}
