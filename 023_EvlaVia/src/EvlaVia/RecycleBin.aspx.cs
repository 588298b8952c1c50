/*
 * Shows deleted folders and files in a DevExpress grid and lets the user restore them, permanently
 * delete the selected ones, or purge all of them at once. FillGrid queries the deleted items,
 * rewrites each row's ICON column into an image file name, binds the table and caches it in
 * Session. GrdMain_DataBinding rebinds that cached table on later requests without querying again.
 * Toolbar actions arrive through callbackProfile_Callback, which dispatches on the parameter
 * string to the button handlers. Each handler hands the work to ClsDeleteFileFolders and then
 * calls FillGrid again, so the grid, the session copy and the toolbar state match the new
 * contents.
 */
using System;
using System.IO;
using System.Web;
using System.Data;
using System.Drawing;
using System.Threading;
using System.Collections;
using DevExpress.Pdf;
using System.Globalization;
using System.Configuration;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public class RecycleBin : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        protected DevExpress.Web.ASPxCallbackPanel callbackProfile;
        protected DevExpress.Web.PanelContent PanelContent4;
        protected System.Web.UI.UpdatePanel UPRecycleBin;
        protected DevExpress.Web.ASPxMenu ToolBarRecycleBin;
        /// <summary>
        /// GrdMain's key column FILE_FOLDERID holds both folder IDs (prefixed "FD") and file IDs,
        /// and the grid's selection drives Delete and Restore.
        /// </summary>
        protected DevExpress.Web.ASPxGridView GrdMain;

        /// <summary>
        /// The login check runs on every request, postbacks and callbacks included. The grid is
        /// queried only on the first request; after that GrdMain_DataBinding supplies the table
        /// from Session.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
             
            Common.CheckUserLogin(false);
            if (!IsPostBack)
            {              
              FillGrid();
            }
        }
        /// <summary>
        /// Both the formatting culture and the resource culture come from the LNCulture app
        /// setting. This runs before controls are built, so it applies to everything the page
        /// renders. A missing or unknown culture name makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);  
            base.InitializeCulture();
        }
        /// <summary>
        /// Restores whatever ClsDeleteFileFolders reads from the grid passed to it, then requeries
        /// so restored items drop out of the list. Unlike the other handlers, this one also writes
        /// failures to the log before showing them.
        /// </summary>
        protected void BtnRestore_Click(object sender, EventArgs e)
        {
            try
            {
                ClsDeleteFileFolders objFileFolder = new ClsDeleteFileFolders();
                objFileFolder.RecycleBinRestore(GrdMain);
                FillGrid();
                UPRecycleBin.Update();
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Replaces the raw ICON value of each row with an image file name under images\Folder,
        /// falling back when no matching image exists on disk. Folder rows carry an icon number:
        /// ICON "3" becomes "3.png" if images\Folder\3.png exists, otherwise "1.png". File rows
        /// ignore the queried ICON and use the extension of FILEFOLDERNAME instead.
        /// </summary>
        private void SetIcon(ref DataTable dt)
        {
            try
            {
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // Folders are told apart from files only by the "FD" prefix of the ID.
                    if (dt.Rows[i]["FILE_FOLDERID"].ToString().StartsWith("FD"))
                    {
                        if (!File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + dt.Rows[i]["ICON"].ToString() + ".png")))
                            dt.Rows[i]["ICON"] = "1.png";
                        else
                            dt.Rows[i]["ICON"] = dt.Rows[i]["ICON"].ToString() + ".png";
                    }
                    else
                    {
                        // The name is lowercased before the extension is taken. For example,
                        // "Report.PDF" gives ".pdf", which leads to "pdf.png" if that image exists
                        // and "Others.png" otherwise.
                        string ext = Path.GetExtension(dt.Rows[i]["FILEFOLDERNAME"].ToString().ToLower(Common.getculture()));

                        // Path.GetExtension returns an empty string for a name without a dot. In
                        // the other branches, Substring(1) strips the leading dot.
                        if (ext == "")
                            dt.Rows[i]["ICON"] = "Others.png";
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ext.Substring(1) + ".png")))
                            dt.Rows[i]["ICON"] = ext.Substring(1) + ".png";
                        else
                            dt.Rows[i]["ICON"] = "Others.png";
                    }
                }
                // Marks the rewritten ICON values as unchanged, so the table is bound and cached
                // in Session with no pending row edits.
                dt.AcceptChanges();
            }
            catch (Exception ex)
            {
                // If an exception occurs here, rows already processed keep their new file names
                // and the remaining rows keep their raw ICON values.
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// Order matters here. The table must be bound before EnableDisable reads
        /// GrdMain.DataSource to count rows, and the selection is cleared so that it matches the
        /// disabled Delete and Restore items.
        /// </summary>
        protected void FillGrid()
        {
            try
            {
                GrdMain.ControlStyle.BackColor = Color.White;
                // A single space keeps the empty-data row blank instead of showing the grid's
                // default text.
                GrdMain.SettingsText.EmptyDataRow = " ";
                DataTable dt = new DataTable();
                dt = GetRecycledFileFolders();

                SetIcon(ref dt);
                GrdMain.DataSource = dt;
                // The session copy is what GrdMain_DataBinding hands back to the grid on later
                // requests, so it must be refreshed after every change.
                Session["RecyclebinGridData"] = GrdMain.DataSource;
                GrdMain.DataBind();
                GrdMain.Selection.UnselectAll();
                EnableDisable();
                // Templates assigned in code are not kept between requests, so the ICON template
                // is set here and again in GrdMain_DataBinding.
                GrdMain.Columns["ICON"].DataItemTemplate = new FolderTemplate(); 
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Toolbar item 2 is enabled only when the bound table has rows. Items 0 and 1 are disabled
        /// after every fill, matching the cleared selection.
        /// </summary>
        void EnableDisable()
        {
            try
            {

                ToolBarRecycleBin.Items[2].ClientEnabled = (((DataTable)GrdMain.DataSource).Rows.Count > 0);

                ToolBarRecycleBin.Items[0].ClientEnabled = false;
                ToolBarRecycleBin.Items[1].ClientEnabled = false;

                UPRecycleBin.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Doubles single quotes so that the value can sit inside a single-quoted SQL literal; for
        /// example, O'Neil becomes O''Neil. A null value becomes an empty string.
        /// </summary>
        private static string EscapeSqlValue(object value)
        {
            return value == null ? string.Empty : value.ToString().Replace("'", "''");
        }
        /// <summary>
        /// Builds one UNION query over deleted folders (FOLDERSTRUCTURE) and deleted files
        /// (CONTAINER). Both halves produce the same column names that the grid and SetIcon read.
        /// Returns null if building or running the query throws.
        /// </summary>
        protected DataTable GetRecycledFileFolders()
        {
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataTable dt = null;


            try
            {
                string strSQL = string.Empty;

                // Admins get every deleted item; other users get only rows where they are the
                // deleter or the owner.
                if (clsAppSetting.ApplicationSetting.IsAdmin)
                {
                    // FILEFOLDERPATH keeps the part of GETACTUALPATH after the first '>'. If there
                    // is no '>', CHARINDEX returns 0 and the whole path is kept. Folders get an
                    // empty FILESIZE so that both halves of the UNION line up column for column.
                    strSQL = "SELECT " +

                            "FOLDERID AS FILE_FOLDERID, " +

                            "FOLDERNAME AS FILEFOLDERNAME, " +

                            "SUBSTRING(DBO.GETACTUALPATH(FOLDERID), CHARINDEX('>', DBO.GETACTUALPATH(FOLDERID)) + 1, 50000) AS FILEFOLDERPATH, " +

                            "FOLDERDESC AS FDESC, " +

                            "DELETEDDATE, " +

                            "'' AS FILESIZE," +

                            "FOLDERHEADER AS PARENTID," +

                            "U.USERNAME, " +

                            "CAST( ICONID AS NVARCHAR) AS ICON " +

                            "FROM FOLDERSTRUCTURE F, USERMASTER U " +

                            "WHERE F.DELETEBY=U.USERID AND " +

                            "(FOLDERDELETEFLAG='Y' OR FOLDERDELETEFLAG='Z') AND SELFDELETEFLAG='Y' " +

                            "UNION " +

                            "SELECT " +

                            "FILEID AS FILE_FOLDERID, " +

                            "FILENAME AS FILEFOLDERNAME, " +

                            "SUBSTRING(DBO.GETACTUALPATH(FILEID), CHARINDEX('>', DBO.GETACTUALPATH(FILEID)) + 1, 50000) AS FILEFOLDERPATH,  " +

                            "FILEDESC AS FDESC, " +

                            "DELETEDDATE, " +

                            "DBO.CONVERTFILESIZE(FILESIZE,'KB') FILESIZE, " +

                            "FOLDERID AS PARENTID," +

                            "U.USERNAME, " +

                            "CASE WHEN F.DOCUMENTEXTENSION IS NULL THEN 'OTHERS' WHEN F.DOCUMENTEXTENSION ='' THEN 'OTHERS' ELSE F.DOCUMENTEXTENSION END AS ICON " +

                            "FROM CONTAINER F, USERMASTER U  WHERE F.DELETEBY=U.USERID AND " +

                            " FILEDELETEFLAG='Y' AND SELFDELETEFLAG='Y'";
                }
                else
                {
                    // The user ID is placed inside quoted literals in the SQL text, which is why
                    // it is escaped first.
                    string strUserID = EscapeSqlValue(clsAppSetting.ApplicationSetting.UserID);

                    // Same query as the admin branch, with an added filter on DELETEBY or OWNERID
                    // equal to the current user in both halves.
                    strSQL = "SELECT " +

                            "FOLDERID AS FILE_FOLDERID, " +

                            "FOLDERNAME AS FILEFOLDERNAME, " +

                            "SUBSTRING(DBO.GETACTUALPATH(FOLDERID), CHARINDEX('>', DBO.GETACTUALPATH(FOLDERID)) + 1, 50000) AS FILEFOLDERPATH, " +

                            "FOLDERDESC AS FDESC, " +

                            "DELETEDDATE, " +

                            "'' AS FILESIZE," +

                             "FOLDERHEADER AS PARENTID," +

                             "U.USERNAME, " +

                             "CAST( ICONID AS NVARCHAR) AS ICON " +

                             "FROM FOLDERSTRUCTURE F, USERMASTER U " +

                             "WHERE F.DELETEBY=U.USERID AND" +

                             "(FOLDERDELETEFLAG='Y' OR FOLDERDELETEFLAG='Z') AND SELFDELETEFLAG='Y' AND" +

                             "(DELETEBY='" + strUserID + "' OR OWNERID='" + strUserID + "')" +

                            "UNION " +

                            "SELECT " +

                            "FILEID AS FILE_FOLDERID, " +

                            "FILENAME AS FILEFOLDERNAME, " +

                            "SUBSTRING(DBO.GETACTUALPATH(FILEID), CHARINDEX('>', DBO.GETACTUALPATH(FILEID)) + 1, 50000) AS FILEFOLDERPATH,  " +

                            "FILEDESC AS FDESC, " +

                            "DELETEDDATE, " +

                            "DBO.CONVERTFILESIZE(FILESIZE,'KB') FILESIZE, " +

                            "FOLDERID AS PARENTID," +

                            "U.USERNAME, " +

                            "CASE WHEN F.DOCUMENTEXTENSION IS NULL THEN 'OTHERS' WHEN F.DOCUMENTEXTENSION ='' THEN 'OTHERS' ELSE F.DOCUMENTEXTENSION END AS ICON " +

                            "FROM CONTAINER F, USERMASTER U  WHERE F.DELETEBY=U.USERID AND " +

                            " FILEDELETEFLAG='Y' AND SELFDELETEFLAG='Y' AND" +

                            "(DELETEBY='" + strUserID + "' OR OWNERID='" + strUserID + "')";
                }

                objDB.OpenConnection();


                dt = objDB.cmdDataTable(strSQL);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs whether or not the open or the query threw, so the connection object is
                // closed before dt, possibly null, is returned.
                objDB.closeConnection();
            }
            return dt;
        }
        /// <summary>
        /// Collects the FILE_FOLDERID of each selected row as a string and passes the list to
        /// RecycleBinDelete. With nothing selected, an empty list is passed.
        /// </summary>
        protected void BtnDelete_Click(object sender, EventArgs e)
        {
            try
            {
                var selectedValues = GrdMain.GetSelectedFieldValues("FILE_FOLDERID");
                ArrayList arrFID_FFID = new ArrayList();
                foreach (object row in selectedValues)
                {
                    arrFID_FFID.Add(row.ToString());
                }
                ClsDeleteFileFolders objFileFolders = new ClsDeleteFileFolders();
                objFileFolders.RecycleBinDelete(arrFID_FFID);
                FillGrid();
                UPRecycleBin.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Requires the EMPTYRECYCLEBIN application right. The ID list is requeried rather than
        /// read from the grid, so it is the same user-filtered set that FillGrid shows.
        /// </summary>
        protected void BtnEmptyBin_Click(object sender, EventArgs e)
        {
            try
            {
                if (Common.Applicationright(APPRIGHT.EMPTYRECYCLEBIN))
                {
                    DataTable dt = GetRecycledFileFolders();
                    ArrayList arrFID_FFID = new ArrayList();
                    foreach (DataRow dr in dt.Rows)
                    {
                        arrFID_FFID.Add(dr["FILE_FOLDERID"].ToString());
                    }
                    ClsDeleteFileFolders objFileFolders = new ClsDeleteFileFolders();
                    objFileFolders.RecycleBinDelete(arrFID_FFID);
                    FillGrid();
                    UPRecycleBin.Update();
                }
                else
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                    return;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Client toolbar actions arrive here as the callback parameter "Delete", "Restore" or
        /// "EmptyBin". The handlers are called with null sender and arguments, which they never
        /// read. Any other parameter does nothing.
        /// </summary>
        protected void callbackProfile_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            try
            {
                if (e.Parameter.ToString() == "Delete")
                {
                    BtnDelete_Click(null, null);
                }
                else if (e.Parameter.ToString() == "Restore")
                {
                    BtnRestore_Click(null, null);
                }
                else if (e.Parameter.ToString() == "EmptyBin")
                {
                    BtnEmptyBin_Click(null, null);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Runs whenever the grid binds. If the session entry is missing, DataSource is left as it
        /// is.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            DevExpress.Web.ASPxGridView Grd = (DevExpress.Web.ASPxGridView)sender;
            if (Session["RecyclebinGridData"] != null)
            {
                GrdMain.DataSource = Session["RecyclebinGridData"];
                GrdMain.Columns["ICON"].DataItemTemplate = new FolderTemplate(); //to create Template Objects
            }
        }
        /// <summary>
        /// Copies each non-null cell value into the cell's title attribute so that the full text
        /// shows as a browser tooltip.
        /// </summary>
        protected void GrdMain_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
             
            if (e.CellValue != null)
            {
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
        }       
    }
}
