/*
 * Builds the data tables behind a DevExpress document grid and the tree-side browser lists, then
 * sets the grid's columns, captions, widths, order and sort for the node the user picked. FillGrid
 * and FillGrid_External route a tree node to one fill method. The data-backed fill methods call a
 * stored procedure, drop rows that fail a LIST-right check (with a per-call cache of granted
 * security ids), map the rows into the GridTable schema, rebind the grid and store the table in
 * Session GridData; the special-folder methods build fixed rows instead. Column widths, the sort
 * string and the column to stretch live on the shared clsAppSetting.ApplicationSetting object.
 * getColWidth fills htColumnWidth, SetGridColumnSortOrder fills sortString, and setGridColumns
 * records strLastVisibleColumn for lastColumnWidth to widen.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using DevExpress.Web;
using System.Web.UI.WebControls;
using System.IO;
using DBOperation;
using Resources;
using DevExpress.Web.ASPxTreeList;

namespace EvlaVia
{
    /// <summary>
    /// Keeps one clsSQLDBOperation in the DB field. The data-backed fill methods assign, open,
    /// close and dispose it within a single call, so one instance can run several fills in
    /// sequence. The settings helpers (getColWidth, SetGridColumnSortOrder, setGridColumns and
    /// others) declare a local DB that shadows the field, so calling them during a fill leaves the
    /// field alone. IDisposable lets a caller release whichever instance the field was last given.
    /// </summary>
    public class ClsGrid : IDisposable
    {
        /// <summary>
        /// Set once Dispose(bool) has run, so later Dispose calls skip the cleanup block.
        /// </summary>
        private bool disposedValue;
        /// <summary>
        /// Reassigned by each data-backed fill method, whose finally block closes and disposes it.
        /// The reference itself is kept, so Dispose(bool) later calls Dispose on whichever instance
        /// was assigned last.
        /// </summary>
        private clsSQLDBOperation DB;

        /// <summary>
        /// Dispose-pattern body. Managed cleanup runs only when disposing is true. disposedValue is
        /// set afterwards in both cases, so the work happens at most once per object.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (DB is not null)
                        DB.Dispose();
                    // Forces a collection of all generations and then blocks until pending
                    // finalizers have run, so disposing this object also pays for a full
                    // collection.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            disposedValue = true;
        }

        public void Dispose()
        {
            // Do not change this code. Put cleanup code in 'Dispose(bool disposing)' method
            Dispose(disposing: true);
            // Tells the runtime that no finalizer work remains for this object once cleanup has
            // run through the public Dispose.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Each member has an explicit value, so casting to or from int gives 0, 1 and 2 exactly as
        /// listed.
        /// </summary>
        public enum WFFillMode
        {
            AssignedToMe = 0,
            ParticipatedByMe = 1,
            ManagingAndWatching = 2
        }

        /// <summary>
        /// Public per-instance text. Within this class only setGridColumns writes it, resetting it
        /// to an empty string in the pending-retention saved-search branch.
        /// </summary>
        public string strSaveSearchNo = "";

        /// <summary>
        /// Prepares a value to sit inside a single-quoted SQL literal by doubling every single
        /// quote, so a'b becomes a''b. Convert.ToString turns null and DBNull into an empty string,
        /// which gives an empty literal rather than SQL NULL.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        #region "FILL GRID"

        /// <summary>
        /// Creates the empty schema that each fill method building its own main-grid table starts
        /// from. hideGridColumns, setGridColumns and CreateIconTemplate look these column names up
        /// directly, so removing or renaming one breaks those lookups. SIZE and PAGECOUNT are
        /// Double and the three standard dates are DateTime, so they sort numerically and
        /// chronologically. The icon-like columns are Object. On an exception the error is reported
        /// and null is returned.
        /// </summary>
        public DataTable GridTable()
        {
            try
            {
                using (var dt = new DataTable())
                {
                    // Define the columns
                    var columns = new[]
                    {
                        new DataColumn("NAME", Type.GetType("System.String")),
                        new DataColumn("DESCRIPTION", Type.GetType("System.String")),
                        new DataColumn("DISPLAY SIZE", Type.GetType("System.String")),
                        new DataColumn("CREATED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("MODIFIED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("ACCESSED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("PATH", Type.GetType("System.String")),
                        new DataColumn("VERSION", Type.GetType("System.String")),
                        new DataColumn("ICON", Type.GetType("System.Object")),
                        new DataColumn("CHECK OUT", Type.GetType("System.String")),
                        new DataColumn("TAG", Type.GetType("System.String")),
                        new DataColumn("SIZE", Type.GetType("System.Double")),
                        new DataColumn("TYPE", Type.GetType("System.String")),
                        new DataColumn("ID", Type.GetType("System.String")),
                        new DataColumn("THUMBNAIL", Type.GetType("System.Object")),
                        new DataColumn("NOTES", Type.GetType("System.String")),
                        new DataColumn("LINKTO", Type.GetType("System.String")),
                        new DataColumn("EXTENSION", Type.GetType("System.String")),
                        new DataColumn("OUT BY", Type.GetType("System.String")),
                        new DataColumn("PAGECOUNT", Type.GetType("System.Double")),
                        new DataColumn("FLAGICON", Type.GetType("System.Object")),
                        new DataColumn("FLAGNAME", Type.GetType("System.String")),
                        new DataColumn("SECTIONNAME", Type.GetType("System.String")),
                        new DataColumn("SECTIONID", Type.GetType("System.String")),
                        new DataColumn("FOLDERHEADERID", Type.GetType("System.String")),
                        new DataColumn("PREV", Type.GetType("System.Object")),
                        new DataColumn("NEXT", Type.GetType("System.Object")),
                        new DataColumn("PAGENO", Type.GetType("System.String")),
                        new DataColumn("VERSIONNOTES", Type.GetType("System.String")),
                        new DataColumn("OWNER", Type.GetType("System.String")),
                        new DataColumn("URIGHTS", Type.GetType("System.String")),
                        new DataColumn("PROFID", Type.GetType("System.String")),
                        new DataColumn("SEID", Type.GetType("System.String")),
                        new DataColumn("OWNERID", Type.GetType("System.String")),
                        new DataColumn("LOCATION", Type.GetType("System.String")),
                        new DataColumn("OCR_FLAG", Type.GetType("System.Int16")),
                        new DataColumn("DOCTYPE", Type.GetType("System.String")),
                        new DataColumn("XICON", Type.GetType("System.Object")),
                        new DataColumn("SECCOLOR", Type.GetType("System.Int32")),
                        new DataColumn("TOKENID", Type.GetType("System.String")),
                        new DataColumn("CUSTOMPOPUP", Type.GetType("System.Object")),
                        new DataColumn("WFINSTANCEID", Type.GetType("System.String")),
                        new DataColumn("DIGISIGN", Type.GetType("System.Int16")),
                        new DataColumn("DOCUMENTID", Type.GetType("System.String")),
                        new DataColumn("SERIESID", Type.GetType("System.String")),
                        new DataColumn("SERIESNAME", Type.GetType("System.String"))
                    };
                    // Add the columns
                    dt.Columns.AddRange(columns);
                    return dt;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Smaller schema for the external-user grid, holding the column names
        /// hideGridColumns_external addresses. Both external fill methods append a Boolean CHKBOX
        /// column to it afterwards. Reports any exception and returns null.
        /// </summary>
        public DataTable GridTable_External_User()
        {
            try
            {
                using (var dt = new DataTable())
                {
                    // Define the columns
                    var columns = new[]
                    {
                        new DataColumn("NAME", Type.GetType("System.String")),
                        new DataColumn("DESCRIPTION", Type.GetType("System.String")),
                        new DataColumn("DISPLAY SIZE", Type.GetType("System.String")),
                        new DataColumn("CREATED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("MODIFIED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("ACCESSED DATE", Type.GetType("System.DateTime")),
                        new DataColumn("PATH", Type.GetType("System.String")),
                        new DataColumn("ICON", Type.GetType("System.Object")),
                        new DataColumn("TAG", Type.GetType("System.String")),
                        new DataColumn("SIZE", Type.GetType("System.Double")),
                        new DataColumn("ID", Type.GetType("System.String")),
                        new DataColumn("URIGHTS", Type.GetType("System.String")),
                        new DataColumn("EXTENSION", Type.GetType("System.String")),
                        new DataColumn("PAGECOUNT", Type.GetType("System.Double")),
                        new DataColumn("FOLDERHEADERID", Type.GetType("System.String"))
                    };
                    // Add the columns
                    dt.Columns.AddRange(columns);
                    return dt;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Routes a selected tree node to one fill method by its Level and Key. The conditions are
        /// tested top to bottom and the first match wins. Keys "0" and MW are special only at level
        /// 1, and MWRA, MWSL, MWFV, MWFD and MWFL only at the levels shown. MWRAC, MWRAA, MWRAN,
        /// MWCO and WORKFLOW match at any level. Every other node falls through to FillFoldersFiles
        /// with its default mode of 3. The branches that query rights replace dtSecurity with a
        /// fresh security table.
        /// </summary>
        public void FillGrid(ASPxGridView Grd, TreeListNode node, ref DataTable dtSecurity)
        {
            if (node.Level == 1 && node.Key == "0")
            {
                FillMelranex(Grd, ref dtSecurity);
            }
            else if (node.Level == 1 && node.Key == "MW")
            {
                FillMyWorkSpace(Grd);
            }
            else if (node.Level == 2 && node.Key == "MWRA")
            {
                FillRecentDocument(Grd);
            }
            else if (node.Level == 2 && node.Key == "MWSL")
            {
                FillPublicShareNodes(Grd);
            }
            else if (node.Level == 2 && node.Key == "MWFV")
            {
                FillFavoriteNodes(Grd);
            }
            else if (node.Level == 3 && node.Key == "MWFD")
            {
                // The mode values 10 to 14 used in these branches are passed unchanged as the
                // INTID parameter of FILLFOLDERFILES. The same FillFoldersFiles code therefore
                // serves these fixed keys as well as ordinary nodes.
                FillFoldersFiles(Grd, node, ref dtSecurity, 10);
            }
            else if (node.Level == 3 && node.Key == "MWFL")
            {
                FillFoldersFiles(Grd, node, ref dtSecurity, 11);
            }
            else if (node.Key == "MWRAC")
            {
                // When the access id read from the node is MWRAC, MWRAA or MWRAN, FillFoldersFiles
                // sorts by the matching date column, newest first, instead of by the saved sort
                // string. setGridColumns then shows only that date column.
                FillFoldersFiles(Grd, node, ref dtSecurity, 12);
            }
            else if (node.Key == "MWRAA")
            {
                FillFoldersFiles(Grd, node, ref dtSecurity, 13);
            }
            else if (node.Key == "MWRAN")
            {
                FillFoldersFiles(Grd, node, ref dtSecurity, 14);
            }
            else if (node.Key == "MWCO")
            {
                // Pending checkout goes to the private FillPendingCheckout, which sends the node's
                // TAG value rather than an id from NODEID or PATH as the folder parameter.
                FillPendingCheckout(Grd, node, ref dtSecurity);
            }
            else if (node.Key == "WORKFLOW")
            {
                FillWorkFlowNodes(Grd);
            }
            else
            {
                FillFoldersFiles(Grd, node, ref dtSecurity);
            }
        }

        /// <summary>
        /// External users get two views. A level-1 node lists the top-level entries through
        /// FillMelranex_External_User, and any deeper node lists one container through
        /// FillFoldersFiles_External. No security table comes back on this path.
        /// </summary>
        public void FillGrid_External(ASPxGridView Grd, TreeListNode node)
        {
            if (node.Level == 1)
            {
                FillMelranex_External_User(Grd);
            }
            else
            {
                FillFoldersFiles_External(Grd, node);
            }
        }

        /// <summary>
        /// Fills the main grid with the top-level list from SELECTDRFL (INTID 1, FLID 0, current
        /// user) and hands that call's second result table, renamed SECURITY, back through
        /// dtSecurity for later right checks. Rows pass a LIST-right filter, get an icon file
        /// cached on disk, and all receive TAG b. Load errors are reported, and the grid is still
        /// rebuilt from whatever rows were added. The grid then gets the saved sort order, the
        /// CABINET templates and the standard layout.
        /// </summary>
        public void FillMelranex(ASPxGridView Grd, ref DataTable dtSecurity)
        {
            // Created up front so the grid code after the try block always has a table to bind. If
            // loading fails before GridTable is called, that table has no columns.
            var dt_New = new DataTable();
            DataRow dr = null;
            // Caches the SEID values already granted the LIST right in this call, so rows sharing
            // a security id are checked once. Refused ids are not cached and are checked again for
            // each row that carries them.
            var userRights = new ArrayList();
            ArrayList al = null;
            ArrayList alVal = null;
            try
            {
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FLID");
                al.Add("UID");
                alVal = new ArrayList();
                alVal.Add(1);
                alVal.Add(0);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                // Each fill opens its own connection in the shared field. The finally block below
                // closes and disposes it whether the load succeeds or not.
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                var dsDocs = new DataSet();
                dsDocs = DB.storeProcedureDataset("SELECTDRFL", al, alVal, null, null, null, null);
                dt_New = GridTable();
                dtSecurity = new DataTable();
                // The procedure's second result set is the security table. Copying it gives the
                // caller a table that still works after dsDocs.Clear and Dispose below.
                dsDocs.Tables[1].TableName = "SECURITY";
                dtSecurity = dsDocs.Tables["SECURITY"].Copy();
                for (var i = 0; i <= dsDocs.Tables[0].Rows.Count - 1; i++)
                {
                    // Rows owned by the current user skip the check. For other rows, the SECURITY
                    // rows with the same SECURITYID are selected and passed to
                    // Common.FileFolderRight with RIGHT.LIST. A granted id joins userRights; a
                    // refused one makes the loop continue, so that row is not added.
                    if (clsAppSetting.ApplicationSetting.UserID.ToString() != dsDocs.Tables[0].Rows[i]["OWNERID"].ToString() &&
                        !userRights.Contains(dsDocs.Tables[0].Rows[i]["SEID"]))
                    {
                        DataRow[] dtrow = null;
                        dtrow = dtSecurity.Select("SECURITYID='" + dsDocs.Tables[0].Rows[i]["SEID"] + "'");
                        if (Common.FileFolderRight(dsDocs.Tables[0].Rows[i]["SEID"].ToString(),
                            dsDocs.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, dtrow))
                            userRights.Add(dsDocs.Tables[0].Rows[i]["SEID"]);
                        else
                            continue;
                    }

                    // Top-level rows use FOLDERID for both PATH and ID, because there is no parent
                    // path to prefix.
                    dr = dt_New.NewRow();
                    dr["NAME"] = dsDocs.Tables[0].Rows[i]["DFNAME"].ToString();
                    dr["PATH"] = dsDocs.Tables[0].Rows[i]["FOLDERID"].ToString();
                    // Icons are referenced by file name under images\Folder. When ICONID.png is
                    // absent, the bytes are read from ICONMASTER and written to that path, so
                    // later requests find the file on disk. Convert.ToInt64 keeps a non-numeric
                    // ICONID out of the query by throwing. Any failure in reading, casting or
                    // writing falls back to 2.png.
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                       dsDocs.Tables[0].Rows[i]["ICONID"] + ".png")))
                        dr["ICON"] = dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                    else
                        try
                        {
                            var Icon_Image =
                                (byte[])DB.cmdExecuteScalar(
                                    "SELECT ICON FROM ICONMASTER WHERE ICONID=" +
                                    Convert.ToInt64(dsDocs.Tables[0].Rows[i]["ICONID"]), false);
                            using (var fs = new FileStream(
                                       HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                          dsDocs.Tables[0].Rows[i]["ICONID"].ToString() +
                                                                          ".png"),
                                       FileMode.Create))
                            {
                                fs.Seek(0, SeekOrigin.Begin);
                                fs.Write(Icon_Image, 0, Icon_Image.Length);
                                fs.Close();
                            }

                            dr["ICON"] = dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                        }
                        catch (Exception ex)
                        {
                            dr["ICON"] = "2.png";
                        }

                    // XICON stays empty for these rows. The CABINET template set applied later
                    // attaches no template to that column.
                    dr["XICON"] = "";
                    dr["DESCRIPTION"] = dsDocs.Tables[0].Rows[i]["DFDESC"].ToString();
                    // Dates are assigned as text into DateTime columns, and the DataRow converts
                    // them to the column type. A text it cannot convert raises an exception, and
                    // the outer catch then ends the loop with the rows added so far.
                    dr["CREATED DATE"] = dsDocs.Tables[0].Rows[i]["CRDATE"].ToString();
                    dr["MODIFIED DATE"] = dsDocs.Tables[0].Rows[i]["MDDATE"].ToString();
                    dr["ACCESSED DATE"] = dsDocs.Tables[0].Rows[i]["ACDATE"].ToString();
                    // TAG b puts all these rows in one block, because every sort string applied to
                    // this table starts with TAG.
                    dr["TAG"] = "b";
                    dr["ID"] = dsDocs.Tables[0].Rows[i]["FOLDERID"].ToString();
                    dr["CHECK OUT"] = DBNull.Value;
                    dr["SEID"] = dsDocs.Tables[0].Rows[i]["SEID"].ToString();
                    dr["OWNERID"] = dsDocs.Tables[0].Rows[i]["OWNERID"].ToString();
                    dr["OWNER"] = dsDocs.Tables[0].Rows[i]["ONAME"].ToString();
                    dr["NOTES"] = dsDocs.Tables[0].Rows[i]["NOTES"].ToString();
                    dr["TOKENID"] = dsDocs.Tables[0].Rows[i]["TOKENID"];
                    dr["THUMBNAIL"] = "";
                    // A null FLAGIMAGE and a missing images\Flags file both fall back to -1.png,
                    // so FLAGICON always holds a file name for FlagTemplate.
                    if (dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] == DBNull.Value)
                        dr["FLAGICON"] = "-1.png";
                    else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Flags\\" +
                                                                            dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] +
                                                                            ".png")))
                        dr["FLAGICON"] = dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] + ".png";
                    else
                        dr["FLAGICON"] = "-1.png";

                    dr["PREV"] = "";
                    dr["NEXT"] = "";
                    dr["PAGENO"] = "";
                    dt_New.Rows.Add(dr);
                }

                // dtSecurity keeps working after this because it is a copy, not one of the
                // DataSet's own tables.
                dsDocs.Clear();
                dsDocs.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on success and on failure, so the connection is closed before the grid is
                // rebuilt.
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }

            // Rebuilds the grid's columns from the table between BeginUpdate and EndUpdate. Old
            // columns and any filter expression are cleared, each DataColumn becomes a text column
            // bound by FieldName, DateTime columns use the g format (short date plus short time),
            // and the icon-like columns get no header filter.
            Grd.BeginUpdate();
            Grd.Columns.Clear();
            Grd.DataSource = dt_New;
            Grd.FilterExpression = "";
            foreach (DataColumn c in dt_New.Columns)
            {
                var col = new GridViewDataTextColumn();
                if (c.DataType == Type.GetType("System.DateTime"))
                    col.PropertiesEdit.DisplayFormatString = "g";
                col.FieldName = c.ColumnName;
                if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                    col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                Grd.Columns.Add(col);
            }

            Grd.EndUpdate();
            // Stored under Session GridData. Every grid fill in this class writes the same key, so
            // it holds the table of the most recent fill.
            HttpContext.Current.Session["GridData"] = dt_New;
            // Reloads sortString from the user's root setting. It must run before the next line,
            // which reads sortString to build the DefaultView sort.
            SetGridColumnSortOrder();
            // SORT WITH TAG
            ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
            // Binding after the DefaultView sort is set shows rows in TAG order, then in the saved
            // order. Resetting the page index and selection keeps nothing from the previous node.
            Grd.DataBind();
            Grd.PageIndex = 0;
            Grd.Selection.UnselectAll();
            // Templates, hiding and layout all look columns up by name, so they must run after the
            // columns are created above.
            CreateIconTemplate(Grd, "CABINET");
            // An empty DVLC also hides VERSION and OUT BY. setGridColumns with no path then shows
            // PATH as the document id column.
            hideGridColumns("", Grd);
            setGridColumns(Grd);
            Grd.SettingsBehavior.AllowGroup = false;
            Grd.SettingsEditing.EditFormColumnCount = 1;
            dt_New.Dispose();
        }

        /// <summary>
        /// Fills the main grid with one container's contents from FILLFOLDERFILES, passing mode as
        /// INTID, and returns the merged security table through dtSecurity. Compared with
        /// FillMelranex, it adds template security rows, per-container property columns and values,
        /// section grouping, check-out names, extension icons and page labels. If the LIST right on
        /// the container is refused, message A49 is shown and the grid is bound to an empty schema.
        /// Sorting uses a date column for the three recent-activity keys and the saved folder order
        /// otherwise.
        /// </summary>
        public void FillFoldersFiles(ASPxGridView Grd, TreeListNode node, ref DataTable dtSecurity, short mode = 3)
        // 3=list PHY. both 4=list both 5=list my approved
        {
            var dt_New = new DataTable();
            DataRow dr = null;
            var rlCount = 0;
            string fsName = null;
            string fsExt = null;
            ArrayList al = null;
            ArrayList alVal = null;
            string fssize = null;
            var userRights = new ArrayList();
            string strAccessFolder = null;
            // Set when the procedure returns a fifth result table. It gates the per-row copy of
            // property values below.
            var b_CKOUT = false;
            // Set when the FOLDERSECTION table has rows. After binding, it turns on grouping by
            // SECTIONNAME.
            var b_HasSection = false;
            try
            {
                dt_New = GridTable();
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FID");
                al.Add("UID");
                al.Add("VIEW");
                al.Add("STARTNO");
                al.Add("ENDNO");
                alVal = new ArrayList();
                alVal.Add(mode);
                // A node whose TAG starts with DR is addressed by its PATH value; any other node
                // is addressed by NODEID. The chosen id is sent as FID, written into every row's
                // FOLDERHEADERID, and later drives sorting and layout.
                if (node.GetValue("TAG").ToString().StartsWith("DR"))
                    strAccessFolder = node.GetValue("PATH").ToString();
                else
                    strAccessFolder = node.GetValue("NODEID").ToString();
                alVal.Add(strAccessFolder);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                alVal.Add(0);
                alVal.Add(DBNull.Value);
                alVal.Add(DBNull.Value);
                // Access ids starting with MW skip the container right check. Any other id needs
                // RIGHT.LIST from Common.FileFolderRight. Without it, message A49 is shown and
                // dt_New stays the empty GridTable schema, which the grid code below still binds.
                if (Common.FileFolderRight(strAccessFolder, RIGHT.LIST) || strAccessFolder.StartsWith("MW"))
                {
                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    DB.OpenConnection();
                    var ds = new DataSet();
                    ds = DB.storeProcedureDataset("FILLFOLDERFILES", al, alVal, null, null, null, null);
                    //SECURITY PART
                    dtSecurity = new DataTable();
                    // The result sets come in a fixed order: items, security, sections, then
                    // optionally property definitions and property values. The names given here
                    // are the ones the later lookups use.
                    ds.Tables[1].TableName = "SECURITY";
                    dtSecurity = ds.Tables["SECURITY"].Copy();
                    //------------------
                    //============ MELRANEX -> DEFAULT SECURITY =============
                    var dt = new DataTable();
                    // Adds the SECURITYTEMPLATE rows for the node's SEID that belong to the
                    // current user or to a group the user is in. The Select calls in the row loop
                    // then find these rights too for rows carrying that SEID. Embedded values go
                    // through SqlText.
                    dt = DB.cmdDataTable("SELECT * FROM SECURITYTEMPLATE WHERE SECURITYID='" +
                                         SqlText(node.GetValue("SEID")) + "' AND (USERID='" +
                                         SqlText(clsAppSetting.ApplicationSetting.UserID) +
                                         "' OR USERID IN (SELECT GROUPID FROM USERGROUP WHERE USERID='" +
                                         SqlText(clsAppSetting.ApplicationSetting.UserID) + "'))");
                    foreach (DataRow sdr in dt.Rows)
                    {
                        var sdr1 = dtSecurity.NewRow();
                        sdr1["SECURITYID"] = sdr["SECURITYID"];
                        sdr1["USERID"] = sdr["USERID"];
                        sdr1["URIGHTS"] = sdr["URIGHTS"];
                        dtSecurity.Rows.Add(sdr1);
                    }

                    // Only the rows copied into dtSecurity are needed, so the template query's
                    // table is released at once.
                    dt.Dispose();
                    //RECORD SECTION
                    ds.Tables[2].TableName = "FOLDERSECTION";
                    //PROPERTY COLUMNS
                    if (ds.Tables.Contains("Table3"))
                    {
                        ds.Tables[3].TableName = "PROPCOLUMN";
                        foreach (DataRow pdr in ds.Tables["PROPCOLUMN"].Rows)
                            try
                            {
                                switch (pdr["DATATYPE"].ToString().ToUpper())
                                {
                                    case "NUMERIC":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.Double"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                    case "EXTERNAL":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.String"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                    case "TEXT":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.String"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                    case "STATIC":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.String"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                    case "DATE":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.DateTime"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                    case "USERGROUP":
                                        dt_New.Columns.Add(pdr["PROPERTYID"].ToString(), Type.GetType("System.String"));
                                        dt_New.Columns[pdr["PROPERTYID"].ToString()].Caption = pdr["PROPERTYNAME"].ToString();
                                        break;
                                }
                            }
                            catch (Exception ex)
                            {
                                Common.Error_Display(ex);
                            }
                    }

                    // The values table is keyed by FFID and PROPERTYID. Its presence alone
                    // switches on the copy into each row.
                    if (ds.Tables.Contains("Table4"))
                    {
                        ds.Tables[4].TableName = "PROPDATA";
                        b_CKOUT = true;
                    }

                    // Only the row count is needed here. SECTIONNAME, SECTIONID and SECCOLOR
                    // arrive on each item row.
                    var dSection = ds.Tables["FOLDERSECTION"];
                    if (dSection.Rows.Count > 0)
                        b_HasSection = true;
                    dSection.Dispose();
                    for (var i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                    {
                        // The same LIST filter as in FillMelranex, except that dtSecurity now also
                        // holds the template rows added above.
                        if (clsAppSetting.ApplicationSetting.UserID.ToString() != ds.Tables[0].Rows[i]["OWNERID"].ToString() &&
                            !userRights.Contains(ds.Tables[0].Rows[i]["SEID"]))
                        {
                            DataRow[] dtrow = null;
                            dtrow = dtSecurity.Select("SECURITYID='" + ds.Tables[0].Rows[i]["SEID"] + "'");
                            if (Common.FileFolderRight(ds.Tables[0].Rows[i]["SEID"].ToString(),
                                ds.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, dtrow))
                                userRights.Add(ds.Tables[0].Rows[i]["SEID"]);
                            else
                                continue;
                        }

                        dr = dt_New.NewRow();
                        dr["NAME"] = ds.Tables[0].Rows[i]["FNAME"];
                        dr["DESCRIPTION"] = ds.Tables[0].Rows[i]["FDESC"];
                        dr["CREATED DATE"] = ds.Tables[0].Rows[i]["CRDATE"];
                        dr["MODIFIED DATE"] = ds.Tables[0].Rows[i]["MDDATE"];
                        dr["ACCESSED DATE"] = ds.Tables[0].Rows[i]["ACDATE"];
                        dr["ID"] = ds.Tables[0].Rows[i]["FFID"];
                        dr["CHECK OUT"] = ds.Tables[0].Rows[i]["CKOUT"];
                        // A CKOUT value starting with CO is looked up in RTNCOUSERLIST for a
                        // display name, and a returned -1 is shown as blank. Any other value uses
                        // CKNAME from the row itself. CHECK OUT keeps the raw CKOUT value for the
                        // check-out state below.
                        if (ds.Tables[0].Rows[i]["CKOUT"].ToString().StartsWith("CO"))
                        {
                            var strOutBy = DB.cmdExecuteScalar(
                                "SELECT COUSERNAME FROM RTNCOUSERLIST WHERE COUSERID='" +
                                SqlText(ds.Tables[0].Rows[i]["CKOUT"].ToString()) +
                                "'", false).ToString();
                            dr["OUT BY"] = strOutBy == "-1" ? "" : strOutBy;
                        }
                        else
                        {
                            dr["OUT BY"] = ds.Tables[0].Rows[i]["CKNAME"];
                        }

                        dr["SECTIONNAME"] = ds.Tables[0].Rows[i]["SECTIONNAME"];
                        dr["SECTIONID"] = ds.Tables[0].Rows[i]["SECTIONID"];
                        dr["SECCOLOR"] = ds.Tables[0].Rows[i]["SECCOLOR"];
                        dr["FOLDERHEADERID"] = strAccessFolder;
                        dr["SEID"] = ds.Tables[0].Rows[i]["SEID"];
                        dr["OWNERID"] = ds.Tables[0].Rows[i]["OWNERID"];
                        // A null DOCTYPE is stored as "0" in the grid row. The icon and XICON code
                        // further down reads DOCTYPE from the source row, not this value.
                        dr["DOCTYPE"] = ds.Tables[0].Rows[i]["DOCTYPE"] == DBNull.Value
                            ? "0"
                            : ds.Tables[0].Rows[i]["DOCTYPE"].ToString();
                        dr["OCR_FLAG"] = ds.Tables[0].Rows[i]["OCR_FLAG"];
                        dr["TOKENID"] = ds.Tables[0].Rows[i]["TOKENID"];
                        dr["DOCUMENTID"] = ds.Tables[0].Rows[i]["DOCID"];
                        if (ds.Tables[0].Rows[i]["FLAGIMAGE"] == DBNull.Value)
                            dr["FLAGICON"] = "-1.png";
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Flags\\" +
                                                                                ds.Tables[0].Rows[i]["FLAGIMAGE"] +
                                                                                ".png")))
                            dr["FLAGICON"] = ds.Tables[0].Rows[i]["FLAGIMAGE"] + ".png";
                        else
                            dr["FLAGICON"] = "-1.png";

                        dr["FLAGNAME"] = ds.Tables[0].Rows[i]["FLGNAME"].ToString();
                        // The row is added before TAG, icon and property values are set. Later
                        // assignments still reach the table because dr is the same row object.
                        dt_New.Rows.Add(dr);
                        //set custom property value
                        if (b_CKOUT)
                        {
                            var x = from N in ds.Tables["PROPDATA"].AsEnumerable()
                                where N["FFID"].ToString() == dr["ID"].ToString()
                                select N;
                            foreach (DataRow pdr in x)
                            {
                                // A PROPERTYID with no matching column, such as one whose DATATYPE
                                // added no column, throws here. The outer catch then ends the
                                // whole load.
                                if (dr[pdr["PROPERTYID"].ToString()] == DBNull.Value)
                                {
                                    if (dt_New.Columns[pdr["PROPERTYID"].ToString()].DataType.ToString() ==
                                        "System.DateTime")
                                    {
                                        if (string.IsNullOrEmpty(pdr["PROPERTYVALUE"].ToString().Trim()))
                                            dr[pdr["PROPERTYID"].ToString()] = DBNull.Value;
                                        else
                                        {
                                            // Text a/b/c is read as year c, month a and day b.
                                            // Fewer than three parts, or parts that are not
                                            // numbers, throw and end the load through the outer
                                            // catch.
                                            var strDt = pdr["PROPERTYVALUE"].ToString().Split('/');
                                            var dd = new DateTime(Convert.ToInt32(strDt[2]), Convert.ToInt32(strDt[0]),
                                                Convert.ToInt32(strDt[1]));
                                            dr[pdr["PROPERTYID"].ToString()] = dd;
                                        }
                                    }
                                    else if (string.IsNullOrEmpty(pdr["PROPERTYVALUE"].ToString().Trim()))
                                        dr[pdr["PROPERTYID"].ToString()] = DBNull.Value;
                                    else
                                        dr[pdr["PROPERTYID"].ToString()] = pdr["PROPERTYVALUE"].ToString();
                                }
                                else if (dt_New.Columns[pdr["PROPERTYID"].ToString()].DataType.ToString() ==
                                         "System.String")
                                {
                                    // Concatenating null adds nothing, so a blank later value
                                    // still appends the comma separator.
                                    if (string.IsNullOrEmpty(pdr["PROPERTYVALUE"].ToString().Trim()))
                                        dr[pdr["PROPERTYID"].ToString()] = dr[pdr["PROPERTYID"].ToString()] + "," +
                                                                           null;
                                    else
                                        dr[pdr["PROPERTYID"].ToString()] = dr[pdr["PROPERTYID"].ToString()] + "," +
                                                                           pdr["PROPERTYVALUE"].ToString();
                                }
                            }
                        }

                        // Rows whose ID starts with FD get TAG b, so they sort ahead of the TAG c
                        // rows of the else branch. They also get a PATH of the node's PATH plus
                        // the ID and an icon chosen by ICONID. All other rows carry size,
                        // extension, version and page data.
                        if (dr["ID"].ToString().StartsWith("FD"))
                        {
                            dr["TAG"] = "b";
                            dr["THUMBNAIL"] = "";
                            dr["PATH"] = node.GetValue("PATH") + "\\" + dr["ID"];
                            // The check-out state becomes the first XICON field: 0 when CHECK OUT
                            // is null, 1 when it equals the current user id, 2 for anyone else.
                            if (dr["CHECK OUT"] == DBNull.Value)
                                rlCount = 0;
                            else if (dr["CHECK OUT"].ToString() == clsAppSetting.ApplicationSetting.UserID)
                                rlCount = 1;
                            else
                                rlCount = 2;
                            // The same disk-cached icon lookup as in FillMelranex, except that a
                            // failure falls back to 1.png.
                            if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                               ds.Tables[0].Rows[i]["ICONID"] + ".png")))
                                dr["ICON"] = ds.Tables[0].Rows[i]["ICONID"] + ".png";
                            else
                                try
                                {
                                    var Icon_Image =
                                        (byte[])DB.cmdExecuteScalar(
                                            "SELECT ICON FROM ICONMASTER WHERE ICONID=" +
                                            Convert.ToInt64(ds.Tables[0].Rows[i]["ICONID"]), false);
                                    using (var fs = new FileStream(
                                               HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                                  ds.Tables[0].Rows[i]["ICONID"]
                                                                                      .ToString() + ".png"),
                                               FileMode.Create))
                                    {
                                        fs.Seek(0, SeekOrigin.Begin);
                                        fs.Write(Icon_Image, 0, Icon_Image.Length);
                                        fs.Close();
                                    }

                                    dr["ICON"] = ds.Tables[0].Rows[i]["ICONID"] + ".png";
                                }
                                catch (Exception ex)
                                {
                                    dr["ICON"] = "1.png";
                                }

                            // XICON packs four fields separated by ♠: check-out state, DOCTYPE,
                            // link flag and workflow instance id. This branch always sends 0 and
                            // False for the middle two, so a row checked out by the current user
                            // with instance W1 gives "1♠0♠False♠W1".
                            dr["XICON"] = rlCount + "♠0♠False♠" + ds.Tables[0].Rows[i]["WFINSTANCEID"];
                            dr["PREV"] = "";
                            dr["NEXT"] = "";
                            dr["PAGENO"] = "";
                            dr["NOTES"] = ds.Tables[0].Rows[i]["NOTES"].ToString();
                        }
                        else
                        {
                            // With a TAG-first sort, these TAG c rows follow the TAG b block.
                            dr["TAG"] = "c";
                            dr["DIGISIGN"] = ds.Tables[0].Rows[i]["DIGISIGN"];
                            dr["SIZE"] = ds.Tables[0].Rows[i]["FSIZE"].ToString();
                            fssize = ds.Tables[0].Rows[i]["FSIZE"].ToString();
                            // FSIZE is divided by 1024 and rounded by Convert.ToInt32, which
                            // rounds halves to even. 1536 bytes gives 1.5 and shows 2 KB, and 2560
                            // gives 2.5 and shows 2 KB. Anything up to 512 bytes rounds to 0 and
                            // is shown as 1 KB instead.
                            fssize = Convert.ToInt32(Convert.ToDouble(fssize) / 1024).ToString() + " KB";
                            if (fssize == "0 KB")
                                dr["DISPLAY SIZE"] = "1 KB";
                            else
                                dr["DISPLAY SIZE"] = fssize;
                            fsName = ds.Tables[0].Rows[i]["FNAME"].ToString();
                            rlCount = 0;
                            var b_Lnk = false;
                            // The extension is lower-cased with the application culture. For a
                            // .lnk name, the extension of the name without .lnk is used and b_Lnk
                            // is set, so report.pdf.lnk picks pdf.png while EXTENSION still stores
                            // .lnk.
                            fsExt = Path.GetExtension(fsName.ToLower(Common.getculture()));
                            dr["EXTENSION"] = fsExt;
                            //LINK FILE
                            if (fsExt == ".lnk")
                            {
                                fsExt = Path.GetExtension(Path.GetFileNameWithoutExtension(fsName.ToLower(Common.getculture())));
                                b_Lnk = true;
                            }

                            if (dr["CHECK OUT"] == DBNull.Value)
                                rlCount = 0;
                            else if (dr["CHECK OUT"].ToString() == clsAppSetting.ApplicationSetting.UserID)
                                rlCount = 1;
                            else
                                rlCount = 2;
                            // Icon priority: DOCTYPE 1 shows retention.png whatever the extension;
                            // then no extension shows Others.png; then images\Folder\ext.png if
                            // that file exists; otherwise Others.png. Nothing is fetched from the
                            // database in this branch.
                            if (ds.Tables[0].Rows[i]["DOCTYPE"].ToString() == "1")
                                dr["ICON"] = "retention.png";
                            else if (fsExt == "")
                                dr["ICON"] = "Others.png";
                            else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                                    fsExt.Substring(1) + ".png")))
                                dr["ICON"] = fsExt.Substring(1) + ".png";
                            else
                                dr["ICON"] = "Others.png";

                            // Here the second field is the source DOCTYPE and the third the link
                            // flag, so a shortcut with DOCTYPE 0 that is not checked out gives
                            // "0♠0♠True♠" followed by the workflow id.
                            dr["XICON"] = rlCount + "♠" + ds.Tables[0].Rows[i]["DOCTYPE"] + "♠" + b_Lnk + "♠" + ds.Tables[0].Rows[i]["WFINSTANCEID"];
                            dr["PATH"] = node.GetValue("PATH") + "\\" + ds.Tables[0].Rows[i]["FFID"];
                            // A VERSIONS count of 0 or 1 shows as a single space and higher counts
                            // show the number, so a version appears only once a file has more than
                            // one.
                            dr["VERSION"] =
                                Convert.ToInt32(ds.Tables[0].Rows[i]["VERSIONS"].ToString()) <= 1
                                    ? (object)" "
                                    : ds.Tables[0].Rows[i]["VERSIONS"].ToString();
                            dr["THUMBNAIL"] = ds.Tables[0].Rows[i]["THUMBNAIL"];
                            dr["NOTES"] = ds.Tables[0].Rows[i]["NOTES"];
                            dr["LINKTO"] = ds.Tables[0].Rows[i]["LINKTO"];
                            dr["THUMBNAIL"] = ds.Tables[0].Rows[i]["THUMBNAIL"] == DBNull.Value
                                ? (object)null
                                : ds.Tables[0].Rows[i]["THUMBNAIL"];

                            // PAGECOUNTS 0 leaves PAGECOUNT empty, and 1 stores 1 with no page
                            // label. Any other count is stored, and PAGENO becomes the Page_cap
                            // text plus " 1/" and the count, so 5 pages give that caption followed
                            // by " 1/5".
                            if (ds.Tables[0].Rows[i]["PAGECOUNTS"].ToString() != "0" &&
                                ds.Tables[0].Rows[i]["PAGECOUNTS"].ToString() != "1")
                            {
                                dr["PAGECOUNT"] = ds.Tables[0].Rows[i]["PAGECOUNTS"];
                                dr["PREV"] = "";
                                dr["NEXT"] = "";
                                dr["PAGENO"] = Resource.Page_cap + " 1/" + ds.Tables[0].Rows[i]["PAGECOUNTS"];
                            }
                            else
                            {
                                if (ds.Tables[0].Rows[i]["PAGECOUNTS"].ToString() == "1")
                                    dr["PAGECOUNT"] = ds.Tables[0].Rows[i]["PAGECOUNTS"];
                                dr["PREV"] = "";
                                dr["NEXT"] = "";
                                dr["PAGENO"] = "";
                            }
                        }

                        // These four fields are copied for every kept row, whichever branch it
                        // took.
                        dr["VERSIONNOTES"] = ds.Tables[0].Rows[i]["VERSIONNOTE"];
                        dr["OWNER"] = ds.Tables[0].Rows[i]["ONAME"];
                        dr["WFINSTANCEID"] = ds.Tables[0].Rows[i]["WFINSTANCEID"];
                        dr["PROFID"] = ds.Tables[0].Rows[i]["PROFID"];
                    }

                    ds.Clear();
                    ds.Dispose();
                }
                else Common.ShowMessage(Resource.App_MessageTitle, Resources.messages.A49);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }

            // The same column rebuild as FillMelranex, except among DateTime columns. Only the
            // three standard dates use the g format; date property columns added from PROPCOLUMN
            // use d, which shows the date without a time.
            Grd.BeginUpdate();
            Grd.Columns.Clear();
            Grd.DataSource = dt_New;
            Grd.FilterExpression = "";
            foreach (DataColumn c in dt_New.Columns)
            {
                var col = new GridViewDataTextColumn();
                if (c.DataType == Type.GetType("System.DateTime"))
                {
                    if (c.ColumnName == "MODIFIED DATE" | c.ColumnName == "CREATED DATE" |
                        c.ColumnName == "ACCESSED DATE")
                        col.PropertiesEdit.DisplayFormatString = "g";
                    else
                        col.PropertiesEdit.DisplayFormatString = "d";
                }

                col.FieldName = c.ColumnName;
                if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                    col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                Grd.Columns.Add(col);
            }

            Grd.EndUpdate();
            // The three recent-activity keys sort by their own date, newest first, after the TAG
            // block. Any other access id loads its saved folder order. If the DataView rejects
            // that string, for example because it names a column this table lacks,
            // Defaultsortstring is used instead.
            switch (strAccessFolder)
            {
                case "MWRAA":
                    ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG,ACCESSED DATE DESC";
                    break;
                case "MWRAC":
                    ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG,CREATED DATE DESC";
                    break;
                case "MWRAN":
                    ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG,MODIFIED DATE DESC";
                    break;
                default:
                    SetGridColumnSortOrder(strAccessFolder);
                    try
                    {
                        ((DataTable)Grd.DataSource).DefaultView.Sort =
                            "TAG," + clsAppSetting.ApplicationSetting.sortString;
                    }
                    catch (Exception ex)
                    {
                        ((DataTable)Grd.DataSource).DefaultView.Sort =
                            "TAG," + clsAppSetting.ApplicationSetting.Defaultsortstring;
                    }

                    break;
            }

            // Stored before grouping. Grouping changes only the grid's settings, not this table.
            HttpContext.Current.Session["GridData"] = dt_New;
            // When sections exist, the grid's sort is cleared and rows are grouped by SECTIONNAME
            // with every group expanded. hideGridColumns later hides the SECTIONNAME column
            // itself.
            if (b_HasSection)
            {
                Grd.SettingsBehavior.AllowGroup = true;
                Grd.SettingsBehavior.AllowSort = true;
                Grd.BeginUpdate();
                Grd.ClearSort();
                Grd.GroupBy(Grd.Columns["SECTIONNAME"]);
                Grd.EndUpdate();
                Grd.ExpandAll();
            }
            else
            {
                Grd.SettingsBehavior.AllowSort = true;
                Grd.SettingsBehavior.AllowGroup = false;
            }

            // The grid is bound after grouping and sorting are set, so the first render already
            // shows the groups.
            Grd.DataBind();
            Grd.PageIndex = 0;
            Grd.Selection.UnselectAll();
            // hideGridColumns with an empty DVLC hides VERSION and OUT BY. setGridColumns then
            // receives the access id, which selects the id column, the date column and any custom
            // column layout for that container.
            hideGridColumns("", Grd);
            setGridColumns(Grd, strAccessFolder);
            dt_New.Dispose();
        }

        /// <summary>
        /// Fills the external grid with one container's contents from FILLFOLDERFILES_EXTERNAL for
        /// the node's NODEID. Unlike the internal path, it applies no per-row right filter, copies
        /// the node's SEID into URIGHTS on every row, and adds a CHKBOX column shown as a
        /// selection-checkbox column. FD rows get TAG b and an ICONID icon with 1.png as fallback;
        /// other rows get a size, an extension icon and a page count.
        /// </summary>
        public void FillFoldersFiles_External(ASPxGridView Grd, TreeListNode node)
        {
            var dt_New = new DataTable();
            DataRow dr = null;
            string fsName = null;
            string fsExt = null;
            ArrayList al = null;
            ArrayList alVal = null;
            string fssize = null;
            string strAccessFolder = null;
            GridViewCommandColumn cmdCol;
            try
            {
                dt_New = GridTable_External_User();
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FID");
                al.Add("UID");
                alVal = new ArrayList();
                // INTID 2 asks FILLFOLDERFILES_EXTERNAL for the contents of a folder. INTID 1 in
                // FillMelranex_External_User asks for the cabinet list.
                alVal.Add(2);
                strAccessFolder = node.GetValue("NODEID").ToString();
                alVal.Add(strAccessFolder);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                var ds = new DataSet();
                ds = DB.storeProcedureDataset("FILLFOLDERFILES_EXTERNAL", al, alVal, null, null, null, null);
                // CHKBOX is added after the schema, so it is the last DataColumn, and every row
                // starts with it unchecked.
                dt_New.Columns.Add("CHKBOX", typeof(bool));
                for (var i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    dr = dt_New.NewRow();
                    dr["NAME"] = ds.Tables[0].Rows[i]["NAME"];
                    dr["DESCRIPTION"] = ds.Tables[0].Rows[i]["DESCR"];
                    dr["CREATED DATE"] = ds.Tables[0].Rows[i]["CADATE"];
                    dr["MODIFIED DATE"] = ds.Tables[0].Rows[i]["MDATE"];
                    dr["ACCESSED DATE"] = ds.Tables[0].Rows[i]["ADATE"];
                    dr["ID"] = ds.Tables[0].Rows[i]["ID"];
                    // Every row receives the node's SEID value in URIGHTS, not a per-row right.
                    dr["URIGHTS"] = node.GetValue("SEID");
                    dr["FOLDERHEADERID"] = strAccessFolder;
                    dr["CHKBOX"] = false;
                    dt_New.Rows.Add(dr);
                    if (dr["ID"].ToString().StartsWith("FD"))
                    {
                        dr["TAG"] = "b";
                        // PATH is the node's PATH plus a backslash and the ID, the same form as in
                        // the internal grid.
                        dr["PATH"] = node.GetValue("PATH") + "\\" + dr["ID"];
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                           ds.Tables[0].Rows[i]["ICONID"] + ".png")))
                            dr["ICON"] = ds.Tables[0].Rows[i]["ICONID"] + ".png";
                        else
                            dr["ICON"] = "1.png";
                    }
                    else
                    {
                        dr["TAG"] = "c";
                        dr["SIZE"] = ds.Tables[0].Rows[i]["SIZE"].ToString();
                        fssize = ds.Tables[0].Rows[i]["SIZE"].ToString();
                        // Same KB display as the internal grid: Convert.ToInt32 rounds halves to
                        // even, and a 0 KB result is shown as 1 KB.
                        fssize = Convert.ToInt32(Convert.ToDouble(fssize) / 1024).ToString() + " KB";
                        if (fssize == "0 KB")
                            dr["DISPLAY SIZE"] = "1 KB";
                        else
                            dr["DISPLAY SIZE"] = fssize;
                        fsName = ds.Tables[0].Rows[i]["NAME"].ToString();
                        fsExt = Path.GetExtension(fsName.ToLower(Common.getculture()));
                        dr["EXTENSION"] = fsExt;
                        // A .lnk name uses the inner extension for the icon only; this path keeps
                        // no link flag.
                        if (fsExt == ".lnk")
                            fsExt = Path.GetExtension(Path.GetFileNameWithoutExtension(fsName.ToLower(Common.getculture())));
                        if (fsExt == "")
                            dr["ICON"] = "Others.png";
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                                fsExt.Substring(1) + ".png")))
                            dr["ICON"] = fsExt.Substring(1) + ".png";
                        else
                            dr["ICON"] = "Others.png";
                        dr["PATH"] = node.GetValue("PATH") + "\\" + ds.Tables[0].Rows[i]["ID"];
                        // Together the two branches set PAGECOUNT for any value other than "0" and
                        // leave it null for "0".
                        if (ds.Tables[0].Rows[i]["PAGECOUNT"].ToString() != "0" &&
                            ds.Tables[0].Rows[i]["PAGECOUNT"].ToString() != "1")
                            dr["PAGECOUNT"] = ds.Tables[0].Rows[i]["PAGECOUNT"];
                        else if (ds.Tables[0].Rows[i]["PAGECOUNT"].ToString() == "1")
                            dr["PAGECOUNT"] = ds.Tables[0].Rows[i]["PAGECOUNT"];
                    }
                }

                ds.Clear();
                ds.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }

            Grd.BeginUpdate();
            Grd.Columns.Clear();
            Grd.DataSource = dt_New;
            Grd.FilterExpression = "";
            // The CHKBOX DataColumn is rendered as a command column with ShowSelectCheckbox and an
            // addCheckBox header template instead of a bound text column. Its header alignment is
            // set after it joins the grid. All other columns are bound text columns, as in the
            // internal grids.
            foreach (DataColumn c in dt_New.Columns)
                if (c.ColumnName == "CHKBOX")
                {
                    cmdCol = new GridViewCommandColumn();
                    cmdCol.Caption = "CHKBOX";
                    cmdCol.ButtonRenderMode = GridCommandButtonRenderMode.Image;
                    cmdCol.ShowSelectCheckbox = true;
                    Grd.Columns.Add(cmdCol);
                    cmdCol.HeaderStyle.HorizontalAlign = HorizontalAlign.Center;
                    cmdCol.HeaderTemplate = new addCheckBox();
                }
                else
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CHKBOX")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

            Grd.EndUpdate();
            // The sort order saved for this NODEID is loaded and applied before binding, with TAG
            // first so the b rows precede the c rows.
            SetGridColumnSortOrder(strAccessFolder);
            ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
            HttpContext.Current.Session["GridData"] = dt_New;
            Grd.SettingsBehavior.AllowSort = true;
            Grd.SettingsBehavior.AllowGroup = false;
            Grd.DataBind();
            Grd.PageIndex = 0;
            Grd.Selection.UnselectAll();
            // Captions, hiding, widths and order for the external grid are applied last, after
            // binding.
            hideGridColumns_external(Grd);
            dt_New.Dispose();
        }

        /// <summary>
        /// Lists the external user's top-level entries from FILLFOLDERFILES_EXTERNAL with FID NULL.
        /// Each row's URIGHTS is the first URIGHTS in result table 1 whose FOLDERID equals the
        /// row's ID. If none matches, First throws and the outer catch ends the loop, so the grid
        /// shows only the rows added before it. Missing icons fall back to 2.png without any
        /// database lookup.
        /// </summary>
        public void FillMelranex_External_User(ASPxGridView Grd)
        {
            var dt_New = new DataTable();
            DataRow dr = null;
            ArrayList al = null;
            ArrayList alVal = null;
            GridViewCommandColumn cmdCol;
            try
            {
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FID");
                al.Add("UID");
                alVal = new ArrayList();
                alVal.Add(1);
                alVal.Add(DBNull.Value);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                var dsDocs = new DataSet();
                dsDocs = DB.storeProcedureDataset("FILLFOLDERFILES_EXTERNAL", al, alVal, null, null, null, null);
                dt_New = GridTable_External_User();
                dt_New.Columns.Add("CHKBOX", typeof(bool));
                for (var i = 0; i <= dsDocs.Tables[0].Rows.Count - 1; i++)
                {
                    dr = dt_New.NewRow();
                    dr["NAME"] = dsDocs.Tables[0].Rows[i]["NAME"].ToString();
                    // PATH and ID both hold the entry's ID, because top-level rows have no parent
                    // path.
                    dr["PATH"] = dsDocs.Tables[0].Rows[i]["ID"].ToString();
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                       dsDocs.Tables[0].Rows[i]["ICONID"] + ".png")))
                        dr["ICON"] = dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                    else
                        dr["ICON"] = "2.png";
                    dr["DESCRIPTION"] = dsDocs.Tables[0].Rows[i]["DESCR"].ToString();
                    dr["CREATED DATE"] = dsDocs.Tables[0].Rows[i]["CDATE"].ToString();
                    dr["MODIFIED DATE"] = dsDocs.Tables[0].Rows[i]["MDATE"].ToString();
                    dr["ACCESSED DATE"] = dsDocs.Tables[0].Rows[i]["ADATE"].ToString();
                    dr["TAG"] = "b";
                    dr["ID"] = dsDocs.Tables[0].Rows[i]["ID"].ToString();
                    // SECURITY COLUMNS
                    var userrights =
                        dsDocs.Tables[1].AsEnumerable().Where(r => r.Field<string>("FOLDERID") == dsDocs.Tables[0].Rows[i]["ID"].ToString()).Select(r => r.Field<string>("URIGHTS")).First();
                    dr["URIGHTS"] = userrights;
                    dr["CHKBOX"] = false;
                    dt_New.Rows.Add(dr);
                }

                dsDocs.Clear();
                dsDocs.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }

            Grd.BeginUpdate();
            Grd.Columns.Clear();
            Grd.DataSource = dt_New;
            Grd.FilterExpression = "";
            foreach (DataColumn c in dt_New.Columns)
                if (c.ColumnName == "CHKBOX")
                {
                    cmdCol = new GridViewCommandColumn();
                    cmdCol.Caption = "CHKBOX";
                    cmdCol.ButtonRenderMode = GridCommandButtonRenderMode.Image;
                    cmdCol.ShowSelectCheckbox = true;
                    Grd.Columns.Add(cmdCol);
                    cmdCol.HeaderTemplate = new addCheckBox();
                    cmdCol.HeaderStyle.HorizontalAlign = HorizontalAlign.Center;
                }
                else
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CHKBOX")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

            Grd.EndUpdate();
            // The table goes into session before the root sort string is loaded. The sort is set
            // on that same table's DefaultView, so the stored table carries it.
            HttpContext.Current.Session["GridData"] = dt_New;
            SetGridColumnSortOrder();
            // SORT WITH TAG
            ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
            Grd.DataBind();
            Grd.PageIndex = 0;
            Grd.Selection.UnselectAll();
            // EXTERNAL attaches only the ICON item template and the CHKBOX header template.
            CreateIconTemplate(Grd, "EXTERNAL");
            hideGridColumns_external(Grd);
            Grd.SettingsBehavior.AllowGroup = false;
            Grd.SettingsEditing.EditFormColumnCount = 1;
            dt_New.Dispose();
        }

        /// <summary>
        /// Thin wrapper over FillFoldersFiles with the default mode of 3. Its catch also covers
        /// exceptions from FillFoldersFiles' grid setup, which runs outside that method's own try.
        /// </summary>
        public void FillFolderSearch(ASPxGridView Grd, TreeListNode node, ref DataTable dtSecurity)
        {
            try
            {
                FillFoldersFiles(Grd, node, ref dtSecurity);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Shows a search result table the caller already built, rebuilding the grid from whatever
        /// columns dtsrch has. The main-grid templates and layout run only when dtsrch is not null.
        /// Those helpers look columns up by the GridTable names, so a result table needs them. A
        /// null table leaves an empty grid with no columns and stores null in Session GridData.
        /// </summary>
        public void FillSearch(object obj, DataTable dtsrch)
        {
            try
            {
                // A non-grid argument fails this cast, and the catch reports it before anything is
                // changed.
                var Grd = (ASPxGridView)obj;
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.FilterExpression = "";
                Grd.DataSource = dtsrch;
                if (dtsrch is not null)
                    foreach (DataColumn c in dtsrch.Columns)
                    {
                        var col = new GridViewDataTextColumn();
                        // As in FillFoldersFiles, only the three standard date columns use g;
                        // other DateTime columns use d.
                        if (c.DataType == Type.GetType("System.DateTime"))
                            if (c.ColumnName == "MODIFIED DATE" | c.ColumnName == "CREATED DATE" |
                                c.ColumnName == "ACCESSED DATE")
                                col.PropertiesEdit.DisplayFormatString = "g";
                            else
                                col.PropertiesEdit.DisplayFormatString = "d";
                        if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                            col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                        col.FieldName = c.ColumnName;
                        Grd.Columns.Add(col);
                    }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dtsrch;
                Grd.DataBind();
                Grd.Selection.UnselectAll();
                if (dtsrch is not null)
                {
                    CreateIconTemplate(Grd, "SEARCH");
                    hideGridColumns("", Grd);
                    // FD99999999 goes to setGridColumns as the path. With the session marking the
                    // pending-retention search, it takes the search branch; otherwise it takes the
                    // FD branch, which queries ISDOCIDSETTINGS_ONCABINET on the first ten
                    // characters.
                    setGridColumns(Grd, "FD99999999");
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Returns the top-level list from SELECTDRFL as a small table for a browser or tree. It
        /// uses the same LIST filter as FillMelranex and returns the security table through
        /// dtSecurity. ICON holds a path under images\Folder rather than a bare file name, PATH
        /// repeats NAME, and DOCTYPE is always "0". On an error, the rows gathered so far are
        /// returned.
        /// </summary>
        public DataTable GetMelranexFolders(ref DataTable dtSecurity)
        {
            var dt = new DataTable();
            dt.Columns.Add(new DataColumn("NAME", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("FFID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("ICON", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("PATH", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("ICONID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("DOCTYPE", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("SEID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("OWNERID", Type.GetType("System.String")));
            var dr = default(DataRow);
            var userRights = new ArrayList();
            ArrayList al = null;
            ArrayList alVal = null;
            try
            {
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FLID");
                al.Add("UID");
                alVal = new ArrayList();
                alVal.Add(1);
                alVal.Add(0);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                var dsDocs = new DataSet();
                dsDocs = DB.storeProcedureDataset("SELECTDRFL", al, alVal, null, null, null, null);
                dtSecurity = new DataTable();
                dsDocs.Tables[1].TableName = "SECURITY";
                dtSecurity = dsDocs.Tables["SECURITY"].Copy();
                for (var i = 0; i <= dsDocs.Tables[0].Rows.Count - 1; i++)
                {
                    if (clsAppSetting.ApplicationSetting.UserID.ToString() != dsDocs.Tables[0].Rows[i]["OWNERID"].ToString() &&
                        !userRights.Contains(dsDocs.Tables[0].Rows[i]["SEID"]))
                    {
                        DataRow[] dtrow = null;
                        dtrow = dtSecurity.Select("SECURITYID='" + dsDocs.Tables[0].Rows[i]["SEID"] + "'");
                        if (Common.FileFolderRight(dsDocs.Tables[0].Rows[i]["SEID"].ToString(),
                            dsDocs.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, dtrow))
                            userRights.Add(dsDocs.Tables[0].Rows[i]["SEID"]);
                        else
                            continue;
                    }

                    // This single id is excluded after the rights check, so it is not in the
                    // returned table even when the user may list it.
                    if (!(dsDocs.Tables[0].Rows[i]["FOLDERID"].ToString() == "FD99999998"))
                    {
                        dr = dt.NewRow();
                        dr["NAME"] = dsDocs.Tables[0].Rows[i]["DFNAME"].ToString();
                        dr["FFID"] = dsDocs.Tables[0].Rows[i]["FOLDERID"].ToString();
                        // Unlike FillMelranex, a missing icon file is not fetched from ICONMASTER;
                        // images\Folder\2.png is used instead.
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                           dsDocs.Tables[0].Rows[i]["ICONID"] +
                                                                           ".png")))
                            dr["ICON"] = "images\\Folder\\" + dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                        else
                            dr["ICON"] = "images\\Folder\\2.png";
                        dr["PATH"] = dr["NAME"];
                        dr["ICONID"] = dsDocs.Tables[0].Rows[i]["ICONID"].ToString();
                        dr["DOCTYPE"] = "0";
                        dr["SEID"] = dsDocs.Tables[0].Rows[i]["SEID"];
                        dr["OWNERID"] = dsDocs.Tables[0].Rows[i]["OWNERID"];
                        dt.Rows.Add(dr);
                    }
                }

                dsDocs.Clear();
                dsDocs.Dispose();
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }
        }

        /// <summary>
        /// Returns one container's contents from FILLFOLDERFILES as a small table for a browser or
        /// tree. It uses mode as INTID, applies the same LIST filter as FillFoldersFiles and
        /// returns the security table through dtSecurity. FD rows use their ICONID icon with 1.png
        /// as fallback. Other rows use an extension icon, with retention.png only for DOCTYPE 1
        /// rows that have no extension. On an error, the rows gathered so far are returned.
        /// </summary>
        public DataTable GetFileFolders(string FolderID, string ParentPath, ref DataTable dtSecurity, int mode = 3,
            string filter = "*.*")
        {
            var strFileExtension = "";
            var dt = new DataTable();
            dt.Columns.Add(new DataColumn("NAME", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("FFID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("ICON", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("PATH", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("ICONID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("DOCTYPE", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("SEID", Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("OWNERID", Type.GetType("System.String")));
            DataRow dr = null;
            ArrayList al = null;
            ArrayList alVal = null;
            var userRights = new ArrayList();
            try
            {
                al = new ArrayList();
                al = new ArrayList();
                al.Add("INTID");
                al.Add("FID");
                al.Add("UID");
                al.Add("VIEW");
                al.Add("STARTNO");
                al.Add("ENDNO");
                alVal = new ArrayList();
                alVal.Add(mode);
                alVal.Add(FolderID);
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                alVal.Add(0);
                alVal.Add(DBNull.Value);
                alVal.Add(DBNull.Value);
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                var dsDocs = new DataSet();
                // Only tables 0 and 1 are used here; sections and property data are ignored.
                dsDocs = DB.storeProcedureDataset("FILLFOLDERFILES", al, alVal, null, null, null, null);
                dtSecurity = new DataTable();
                dsDocs.Tables[1].TableName = "SECURITY";
                dtSecurity = dsDocs.Tables["SECURITY"].Copy();
                for (var i = 0; i <= dsDocs.Tables[0].Rows.Count - 1; i++)
                {
                    if (clsAppSetting.ApplicationSetting.UserID.ToString() != dsDocs.Tables[0].Rows[i]["OWNERID"].ToString() &&
                        !userRights.Contains(dsDocs.Tables[0].Rows[i]["SEID"]))
                    {
                        DataRow[] dtrow = null;
                        dtrow = dtSecurity.Select("SECURITYID='" + dsDocs.Tables[0].Rows[i]["SEID"] + "'");
                        if (Common.FileFolderRight(dsDocs.Tables[0].Rows[i]["SEID"].ToString(),
                            dsDocs.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, dtrow))
                            userRights.Add(dsDocs.Tables[0].Rows[i]["SEID"]);
                        else
                            continue;
                    }

                    dr = dt.NewRow();
                    dr["NAME"] = dsDocs.Tables[0].Rows[i]["FNAME"].ToString();
                    dr["FFID"] = dsDocs.Tables[0].Rows[i]["FFID"].ToString();
                    if (dr["FFID"].ToString().StartsWith("FD"))
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                           dsDocs.Tables[0].Rows[i]["ICONID"] +
                                                                           ".png")))
                            dr["ICON"] = "images\\Folder\\" + dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                        else
                            dr["ICON"] = "images\\Folder\\1.png";
                    }
                    else
                    {
                        strFileExtension = Path.GetExtension(
                            dsDocs.Tables[0].Rows[i]["FNAME"].ToString().ToLower(Common.getculture()));
                        // A .lnk name uses the inner extension, so a.docx.lnk looks for docx.png.
                        if (strFileExtension == ".lnk")
                            strFileExtension = Path.GetExtension(Path.GetFileNameWithoutExtension(
                                dsDocs.Tables[0].Rows[i]["FNAME"].ToString().ToLower(Common.getculture())));
                        // Here DOCTYPE 1 matters only when there is no extension; a DOCTYPE 1 file
                        // with an extension gets its extension icon.
                        if (strFileExtension == "" && dsDocs.Tables[0].Rows[i]["DOCTYPE"].ToString() != "1")
                            dr["ICON"] = "images\\Folder\\others.png";
                        else if (strFileExtension == "" && dsDocs.Tables[0].Rows[i]["DOCTYPE"].ToString() == "1")
                            dr["ICON"] = "images\\Folder\\retention.png";
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                                strFileExtension.Substring(1) + ".png")))
                            dr["ICON"] = "images\\Folder\\" + strFileExtension.Substring(1) + ".png";
                        else
                            dr["ICON"] = "images\\Folder\\others.png";
                    }

                    // PATH is built from names, not ids: ParentPath Root\Sub and FNAME a.txt give
                    // Root\Sub\a.txt.
                    dr["PATH"] = ParentPath + "\\" +
                                 dsDocs.Tables[0].Rows[i]["FNAME"].ToString();
                    dr["ICONID"] = dsDocs.Tables[0].Rows[i]["ICONID"].ToString();
                    dr["DOCTYPE"] = dsDocs.Tables[0].Rows[i]["DOCTYPE"].ToString();
                    dr["SEID"] = dsDocs.Tables[0].Rows[i]["SEID"];
                    dr["OWNERID"] = dsDocs.Tables[0].Rows[i]["OWNERID"];
                    dt.Rows.Add(dr);
                }

                dsDocs.Clear();
                dsDocs.Dispose();
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                al = null;
                alVal = null;
            }
        }

        /// <summary>
        /// Returns three fixed rows for the browser, keyed MWRAC, MWRAA and MWRAN in FFID. Resource
        /// names go into NAME and PATH, and each row gets an images\Folder icon path named after
        /// its key when that image exists, else images\Folder\1.png. No query is run.
        /// </summary>
        public DataTable FillRecentDocument_DocumentBrowser()
        {
            var rootNode = default(DataRow);
            var dt = new DataTable();
            try
            {
                dt.Columns.Add(new DataColumn("NAME", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("FFID", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("ICON", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("PATH", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("ICONID", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("DOCTYPE", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("SEID", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("OWNERID", Type.GetType("System.String")));
                //CREATED DATE
                rootNode = dt.NewRow();
                rootNode["NAME"] = Resource.DVRootNode5;
                rootNode["PATH"] = Resource.DVRootNode5;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWRAC" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWRAC" + ".png";
                else
                    rootNode["ICON"] = "images\\Folder\\1.png";
                rootNode["FFID"] = "MWRAC";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt.Rows.Add(rootNode);
                //ACCESS DATE
                rootNode = dt.NewRow();
                rootNode["NAME"] = Resource.DVRootNode6;
                rootNode["PATH"] = Resource.DVRootNode6;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWRAA" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWRAA" + ".png";
                else
                    rootNode["ICON"] = "images\\Folder\\1.png";
                rootNode["FFID"] = "MWRAA";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt.Rows.Add(rootNode);
                //MODIFIED DATE
                rootNode = dt.NewRow();
                rootNode["NAME"] = Resource.DVRootNode7;
                rootNode["PATH"] = Resource.DVRootNode7;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWRAN" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWRAN" + ".png";
                else
                    rootNode["ICON"] = "images\\Folder\\1.png";
                rootNode["FFID"] = "MWRAN";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt.Rows.Add(rootNode);
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
            finally
            {
                dt.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Tests whether fname's extension occurs in the filter text after its first character,
        /// ignoring case. For a.pdf with *.pdf;*.doc, .PDF is found at position 1, which is greater
        /// than 0, so the result is true. A name without an extension searches for an empty string,
        /// which is found at 0, so the result is false. Any exception, such as from a null
        /// argument, returns false.
        /// </summary>
        private bool FilterExtension(string fname, string StrFilterExt)
        {
            bool retStatus = false;
            try
            {
                string strExtension = Path.GetExtension(fname);
                if (StrFilterExt.Substring(StrFilterExt.LastIndexOf(".") + 1).ToUpper() == "*")
                {
                    strExtension = "*";
                }

                if (StrFilterExt.ToString().ToUpper().IndexOf(strExtension.ToUpper()) > 0)
                {
                    retStatus = true;
                }
                else
                {
                    retStatus = false;
                }
            }
            catch (Exception ex)
            {
            }

            return retStatus;
        }

        /// <summary>
        /// The grid must already have a FLAGICON data column; the template is attached to that
        /// column's item cells.
        /// </summary>
        public void CreateFlagIconTemplate(ASPxGridView Grd)
        {
            ((GridViewDataColumn)Grd.Columns["FLAGICON"]).DataItemTemplate = new FlagTemplate();
        }

        /// <summary>
        /// Attaches cell templates by status. CABINET sets ICON and FLAGICON, FILEFOLDER and SEARCH
        /// also set XICON, and EXTERNAL sets ICON plus the CHKBOX header. Any other status changes
        /// nothing. The named columns must already exist, so this runs after the grid's columns are
        /// built.
        /// </summary>
        public void CreateIconTemplate(ASPxGridView Grd, string status)
        {
            if (status == "CABINET")
            {
                ((GridViewDataColumn)Grd.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                ((GridViewDataColumn)Grd.Columns["FLAGICON"]).DataItemTemplate = new FlagTemplate();
            }
            else if (status == "FILEFOLDER" || status == "SEARCH")
            {
                ((GridViewDataColumn)Grd.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                ((GridViewDataColumn)Grd.Columns["XICON"]).DataItemTemplate = new XIconTemplate();
                ((GridViewDataColumn)Grd.Columns["FLAGICON"]).DataItemTemplate = new FlagTemplate();
            }
            else if (status == "EXTERNAL")
            {
                ((GridViewDataColumn)Grd.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                ((GridViewCommandColumn)Grd.Columns["CHKBOX"]).HeaderTemplate = new addCheckBox();
            }
        }

        /// <summary>
        /// Lays out the external grid. It sets localized captions, hides the helper columns, sets
        /// default pixel widths, and fixes the order from CHKBOX at 0 to CREATED DATE at 8. It then
        /// applies any saved widths from htColumnWidth for columns that exist, and finally calls
        /// columnWidhForExternal to stretch CREATED DATE. A failure is reported, and the later
        /// steps are skipped.
        /// </summary>
        public void hideGridColumns_external(ASPxGridView Grd)
        {
            try
            {
                Grd.Columns["NAME"].Caption = Resource.clsGrid_Cap_FName;
                Grd.Columns["DESCRIPTION"].Caption = Resource.clsGrid_Cap_FDesc;
                Grd.Columns["DISPLAY SIZE"].Caption = Resource.clsGrid_Cap_DisplaySize;
                Grd.Columns["ACCESSED DATE"].Caption = Resource.clsGrid_Cap_AccessedDt;
                Grd.Columns["MODIFIED DATE"].Caption = Resource.clsGrid_Cap_ModifiedDt;
                Grd.Columns["CREATED DATE"].Caption = Resource.clsGrid_Cap_CreatedDt;
                Grd.Columns["PAGECOUNT"].Caption = Resource.clsGrid_Cap_PageCount;
                Grd.Columns["ICON"].Caption = " ";
                // URIGHTS, SIZE, ID, PATH, TAG, EXTENSION and FOLDERHEADERID stay in the data for
                // other code to read but are not shown.
                Grd.Columns["URIGHTS"].Visible = false;
                Grd.Columns["SIZE"].Visible = false;
                Grd.Columns["ID"].Visible = false;
                Grd.Columns["PATH"].Visible = false;
                Grd.Columns["TAG"].Visible = false;
                Grd.Columns["EXTENSION"].Visible = false;
                Grd.Columns["FOLDERHEADERID"].Visible = false;
                Grd.Columns["CHKBOX"].Width = Unit.Pixel(60);
                Grd.Columns["ICON"].Width = Unit.Pixel(25);
                Grd.Columns["NAME"].Width = Unit.Pixel(200);
                Grd.Columns["DESCRIPTION"].Width = Unit.Pixel(350);
                Grd.Columns["ACCESSED DATE"].Width = Unit.Pixel(150);
                Grd.Columns["MODIFIED DATE"].Width = Unit.Pixel(150);
                Grd.Columns["CREATED DATE"].Width = Unit.Pixel(150);
                Grd.Columns["DISPLAY SIZE"].Width = Unit.Pixel(90);
                Grd.Columns["PAGECOUNT"].Width = Unit.Pixel(55);

                // The checkbox column comes first, then the icon, then the name. The dates end the
                // visible row, with CREATED DATE last.
                Grd.Columns["CHKBOX"].VisibleIndex = 0;
                Grd.Columns["ICON"].VisibleIndex = 1;
                Grd.Columns["NAME"].VisibleIndex = 2;
                Grd.Columns["DESCRIPTION"].VisibleIndex = 3;
                Grd.Columns["DISPLAY SIZE"].VisibleIndex = 4;
                Grd.Columns["PAGECOUNT"].VisibleIndex = 5;
                Grd.Columns["ACCESSED DATE"].VisibleIndex = 6;
                Grd.Columns["MODIFIED DATE"].VisibleIndex = 7;
                Grd.Columns["CREATED DATE"].VisibleIndex = 8;
                // Saved widths override the defaults just set because they are applied afterwards;
                // keys with no matching column are ignored.
                foreach (DictionaryEntry ht in clsAppSetting.ApplicationSetting.htColumnWidth)
                    if (Grd.Columns[ht.Key.ToString()] is not null)
                        Grd.Columns[ht.Key.ToString()].Width = Unit.Pixel(Convert.ToInt32(ht.Value));
                // Runs after all widths are final, because it sums the visible widths to find the
                // space left.
                columnWidhForExternal(Grd);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Hides the helper columns of the GridTable schema and sets localized captions. VERSION
        /// and OUT BY are hidden unless DVLC is "DV"; every caller in this class passes an empty
        /// string. ACCESSED DATE and CREATED DATE are hidden here too, and setGridColumns may show
        /// them again. An exception, such as from a missing column, is reported and stops the
        /// remaining settings.
        /// </summary>
        public void hideGridColumns(string DVLC, ASPxGridView Grd)
        {
            try
            {
                if (DVLC != "DV")
                {
                    Grd.Columns["VERSION"].Visible = false;
                    Grd.Columns["OUT BY"].Visible = false;
                }

                // These columns carry data that templates, routing and rights code read from the
                // row, so they are hidden rather than removed.
                Grd.Columns["SECCOLOR"].Visible = false;
                Grd.Columns["TAG"].Visible = false;
                Grd.Columns["DOCTYPE"].Visible = false;
                Grd.Columns["OCR_FLAG"].Visible = false;
                Grd.Columns["SIZE"].Visible = false;
                Grd.Columns["TYPE"].Visible = false;
                Grd.Columns["THUMBNAIL"].Visible = false;
                Grd.Columns["NOTES"].Visible = false;
                Grd.Columns["LINKTO"].Visible = false;
                Grd.Columns["EXTENSION"].Visible = false;
                Grd.Columns["CHECK OUT"].Visible = false;
                Grd.Columns["ID"].Visible = false;
                Grd.Columns["NAME"].Caption = Resource.clsGrid_Cap_FName;
                Grd.Columns["DESCRIPTION"].Caption = Resource.clsGrid_Cap_FDesc;
                Grd.Columns["DISPLAY SIZE"].Caption = Resource.clsGrid_Cap_DisplaySize;
                Grd.Columns["VERSION"].Caption = Resource.clsGrid_Cap_Version;
                Grd.Columns["OUT BY"].Caption = Resource.clsGrid_Cap_OutBy;
                Grd.Columns["ACCESSED DATE"].Caption = Resource.clsGrid_Cap_AccessedDt;
                Grd.Columns["MODIFIED DATE"].Caption = Resource.clsGrid_Cap_ModifiedDt;
                Grd.Columns["CREATED DATE"].Caption = Resource.clsGrid_Cap_CreatedDt;
                Grd.Columns["FLAGNAME"].Caption = Resource.clsGrid_Cap_DocStatus;
                Grd.Columns["OWNER"].Caption = Resource.clsGrid_Cap_Owner;
                Grd.Columns["ACCESSED DATE"].Visible = false;
                Grd.Columns["CREATED DATE"].Visible = false;
                Grd.Columns["FOLDERHEADERID"].Visible = false;
                Grd.Columns["SECTIONID"].Visible = false;
                Grd.Columns["OWNERID"].Visible = false;
                Grd.Columns["SEID"].Visible = false;
                Grd.Columns["PROFID"].Visible = false;
                Grd.Columns["URIGHTS"].Visible = false;
                Grd.Columns["SECTIONNAME"].Visible = false;
                // SECTIONNAME stays hidden, but its caption is what a group row header shows when
                // FillFoldersFiles groups by it.
                Grd.Columns["SECTIONNAME"].Caption = Resource.Section;
                Grd.Columns["PREV"].Visible = false;
                Grd.Columns["NEXT"].Visible = false;
                Grd.Columns["TOKENID"].Visible = false;
                Grd.Columns["PAGENO"].Visible = false;
                Grd.Columns["WFINSTANCEID"].Visible = false;
                Grd.Columns["SERIESID"].Visible = false;
                Grd.Columns["SERIESNAME"].Visible = false;
                Grd.Columns["DIGISIGN"].Visible = false;
                Grd.Columns["DOCUMENTID"].Visible = false;
                Grd.Columns["OWNER"].Visible = false;
                Grd.Columns["VERSIONNOTES"].Visible = false;
                Grd.Columns["LOCATION"].Visible = false;
                Grd.Columns["LOCATION"].Caption = Resource.clsGrid_Cap_Location;
                Grd.Columns["PAGECOUNT"].Caption = Resource.clsGrid_Cap_PageCount;
                // PAGECOUNT is a Double column; left alignment overrides the grid's usual right
                // alignment for numbers.
                Grd.Columns["PAGECOUNT"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                if (Grd.Columns["THUMBNAIL"].Visible)
                    Grd.Columns["THUMBNAIL"].VisibleIndex = 2;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Reloads htColumnWidth from COLUMNWIDTH. It takes the user's own widths with LOGINFROM 1,
        /// plus the UR0000 defaults for each PROPERTYID the user has no row for in any LOGINFROM.
        /// The table is replaced before the query, so a failure leaves it empty or partly filled.
        /// Widths are stored as text and converted with Convert.ToInt32 where they are applied. A
        /// PROPERTYID returned twice would make Hashtable.Add throw, and the catch reports it.
        /// </summary>
        public void getColWidth()
        {
            // A local connection that shadows the DB field, so a fill in progress keeps its own
            // instance.
            var DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                clsAppSetting.ApplicationSetting.htColumnWidth = new Hashtable();
                clsAppSetting.ApplicationSetting.htColumnWidth.Clear();
                DB.OpenConnection();
                var dt_User = DB.cmdDataTable("SELECT PROPERTYID,COLWIDTH FROM DBO.COLUMNWIDTH WHERE USERID='" +
                                              SqlText(clsAppSetting.ApplicationSetting.UserID) +
                                              "' AND LOGINFROM='1' " +
                                              "UNION " +
                                              "SELECT PROPERTYID,COLWIDTH  " +
                                              "FROM  DBO.COLUMNWIDTH WHERE " +
                                              "PROPERTYID NOT IN (SELECT PROPERTYID FROM DBO.COLUMNWIDTH WHERE USERID='" +
                                              SqlText(clsAppSetting.ApplicationSetting.UserID) + "') AND USERID='UR0000' AND LOGINFROM='1'");
                for (var i = 0; i <= dt_User.Rows.Count - 1; i++)
                    clsAppSetting.ApplicationSetting.htColumnWidth.Add(dt_User.Rows[i]["PROPERTYID"].ToString(),
                        dt_User.Rows[i]["COLWIDTH"].ToString());
                dt_User.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB is not null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }
        
        /// <summary>
        /// Same as getColWidth, except the defaults come from the EU0000 rows, giving external
        /// users their own baseline widths.
        /// </summary>
        public void getColWidth_External_User()
        {
            var DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                clsAppSetting.ApplicationSetting.htColumnWidth = new Hashtable();
                clsAppSetting.ApplicationSetting.htColumnWidth.Clear();
                DB.OpenConnection();
                var dt_User = DB.cmdDataTable("SELECT PROPERTYID,COLWIDTH FROM DBO.COLUMNWIDTH WHERE USERID='" +
                                              SqlText(clsAppSetting.ApplicationSetting.UserID) +
                                              "' AND LOGINFROM='1' " +
                                              "UNION " +
                                              "SELECT PROPERTYID,COLWIDTH  " +
                                              "FROM  DBO.COLUMNWIDTH WHERE " +
                                              "PROPERTYID NOT IN (SELECT PROPERTYID FROM DBO.COLUMNWIDTH WHERE USERID='" +
                                              SqlText(clsAppSetting.ApplicationSetting.UserID) + "') AND USERID='EU0000' AND LOGINFROM='1'");
                for (var i = 0; i <= dt_User.Rows.Count - 1; i++)
                    clsAppSetting.ApplicationSetting.htColumnWidth.Add(dt_User.Rows[i]["PROPERTYID"].ToString(),
                        dt_User.Rows[i]["COLWIDTH"].ToString());
                dt_User.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB is not null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Writes every htColumnWidth entry back through SETCOLUMNWIDTH with the current user and
        /// LOGINFROM 1, one call per entry on one connection. Errors are swallowed without a
        /// report. A failure therefore stops the remaining entries silently, while those already
        /// sent have been written.
        /// </summary>
        public void setColumnWidth()
        {
            ArrayList al1 = null;
            ArrayList alVal1 = null;
            var DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                DB.OpenConnection();
                foreach (DictionaryEntry ht in clsAppSetting.ApplicationSetting.htColumnWidth)
                {
                    al1 = new ArrayList();
                    alVal1 = new ArrayList();
                    al1.Add("PROPID");
                    al1.Add("COLWID");
                    al1.Add("USERID");
                    al1.Add("LOGINFROM");
                    // Each entry's key is the PROPERTYID and its value the width exactly as held
                    // in the table.
                    alVal1.Add(ht.Key.ToString());
                    alVal1.Add(ht.Value);
                    alVal1.Add(clsAppSetting.ApplicationSetting.UserID);
                    alVal1.Add("1");
                    DB.storeProcedureNonQuery("SETCOLUMNWIDTH", al1, alVal1);
                    al1.Clear();
                    alVal1.Clear();
                }
            }
            catch (Exception ex)
            {
            }
            finally
            {
                if (DB is not null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Decides whether setGridColumns should load the UR0000 layout. It returns true when the
        /// user's first table has no rows or when none of its PROPERTYIDs starts with DC. It
        /// returns false as soon as one DC row is found, or if reading throws. A user layout
        /// holding only TH0000 and a property id therefore returns true.
        /// </summary>
        public bool ToCheck_ALLUSERSetting_Columns(ref DataSet dsColumnChooser)
        {
            try
            {
                if (dsColumnChooser.Tables[0].Rows.Count > 0)
                {
                    foreach (DataRow r in dsColumnChooser.Tables[0].Rows)
                        if (r["PROPERTYID"].ToString().StartsWith("DC"))
                            return false;
                }
                else
                    return true;
                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Loads the user's saved SORTORDER for SO0000 from FOLDERSETTING and stores it in the
        /// shared sortString. An empty fldrPath reads the root setting (FOLDERID NULL); otherwise
        /// it reads the setting for that folder. Direction codes are rewritten, so "NAME 1,SIZE 2"
        /// becomes "NAME ASC,SIZE DESC". A value of "-1" is kept as the no-setting marker and then
        /// replaced by Defaultsortstring. On an exception, sortString keeps its previous value.
        /// </summary>
        public void SetGridColumnSortOrder(string fldrPath = "")
        {
            var DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                DB.OpenConnection();
                if (fldrPath.ToUpper() == "")
                {
                    var strSortOrder = Convert.ToString(DB.cmdExecuteScalar(
                        "SELECT SORTORDER FROM FOLDERSETTING WHERE FOLDERID IS NULL AND PROPERTYID='SO0000' AND USERID='" +
                        SqlText(clsAppSetting.ApplicationSetting.UserID) + "'", false));
                    if (strSortOrder != "-1")
                    {
                        strSortOrder = strSortOrder.Replace(" 1", " ASC");
                        strSortOrder = strSortOrder.Replace(" 2", " DESC");
                    }

                    clsAppSetting.ApplicationSetting.sortString = strSortOrder;
                }
                else
                {
                    var strSortOrder = Convert.ToString(DB.cmdExecuteScalar(
                        "SELECT SORTORDER FROM FOLDERSETTING WHERE FOLDERID='" +
                        SqlText(fldrPath) + "' AND PROPERTYID='SO0000' AND USERID='" +
                        SqlText(clsAppSetting.ApplicationSetting.UserID) + "'", false));
                    if (strSortOrder != "-1")
                    {
                        strSortOrder = strSortOrder.Replace(" 1", " ASC");
                        strSortOrder = strSortOrder.Replace(" 2", " DESC");
                    }

                    clsAppSetting.ApplicationSetting.sortString = strSortOrder;
                }

                // Both branches can leave "-1" here, so the default is applied in one place.
                if (clsAppSetting.ApplicationSetting.sortString == "-1")
                    clsAppSetting.ApplicationSetting.sortString = clsAppSetting.ApplicationSetting.Defaultsortstring;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (DB is not null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Sets widths, order and visibility of the main grid for fldrPath. All visible columns
        /// start at 100 pixels, then saved widths override them. The icon columns take slots 0 to 3
        /// and NAME takes 4. The path decides which date column shows and which id column sits at
        /// slot 12. When ISCUSTOMISECOLUMN reports a custom layout, the default data columns are
        /// hidden and each FOLDERSETTING row places its column at 5 plus ORDERID. The finally block
        /// fixes icon widths and captions and calls lastColumnWidth.
        /// </summary>
        public void setGridColumns(ASPxGridView Grd, string fldrPath = "")
        {
            var DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                var nWidth = 100;
                // Only columns visible at this point get the 100-pixel base; saved widths then
                // apply to any column they name.
                foreach (GridViewColumn column in Grd.VisibleColumns)
                    column.Width = Unit.Pixel(nWidth);
                foreach (DictionaryEntry kvp in clsAppSetting.ApplicationSetting.htColumnWidth)
                    if (Grd.Columns[kvp.Key.ToString()] is not null)
                        Grd.Columns[kvp.Key.ToString()].Width = Unit.Pixel(Convert.ToInt32(kvp.Value));
                // FLAGNAME is hidden by default and returns only through a custom layout row
                // DC0012.
                Grd.Columns["FLAGNAME"].Visible = false;
                Grd.Columns["CUSTOMPOPUP"].VisibleIndex = 0;
                Grd.Columns["FLAGICON"].VisibleIndex = 1;
                Grd.Columns["XICON"].VisibleIndex = 2;
                Grd.Columns["ICON"].VisibleIndex = 3;
                Grd.Columns["NAME"].VisibleIndex = 4;
                Grd.Columns["DESCRIPTION"].VisibleIndex = 5;
                Grd.Columns["DISPLAY SIZE"].VisibleIndex = 6;
                Grd.Columns["VERSION"].VisibleIndex = 7;
                Grd.Columns["OUT BY"].VisibleIndex = 8;
                Grd.Columns["PAGECOUNT"].VisibleIndex = 9;
                // For MWRAA, MWRAC and MWRAN, the matching date column takes slot 10 and the other
                // two are hidden. Any other path shows MODIFIED DATE at 10.
                switch (fldrPath)
                {
                    case "MWRAA":
                        Grd.Columns["ACCESSED DATE"].VisibleIndex = 10;
                        Grd.Columns["MODIFIED DATE"].Visible = false;
                        Grd.Columns["CREATED DATE"].Visible = false;
                        break;
                    case "MWRAC":
                        Grd.Columns["CREATED DATE"].VisibleIndex = 10;
                        Grd.Columns["MODIFIED DATE"].Visible = false;
                        Grd.Columns["ACCESSED DATE"].Visible = false;
                        break;
                    case "MWRAN":
                        Grd.Columns["MODIFIED DATE"].VisibleIndex = 10;
                        Grd.Columns["CREATED DATE"].Visible = false;
                        Grd.Columns["ACCESSED DATE"].Visible = false;
                        break;
                    default:
                        Grd.Columns["MODIFIED DATE"].VisibleIndex = 10;
                        Grd.Columns["CREATED DATE"].Visible = false;
                        Grd.Columns["ACCESSED DATE"].Visible = false;
                        break;
                }

                // The connection is needed from here on for the cabinet id setting and the custom
                // layout queries.
                DB.OpenConnection();
                // === SAVED SEARCH
                if (HttpContext.Current.Session["SELECTEDSEARCH"] is not null &&
                    HttpContext.Current.Session["SELECTEDSEARCH"] == "PENDINGRETENTIONRECORDS" &&
                    fldrPath == "FD99999999")
                {
                    Grd.Columns["ID"].VisibleIndex = -1;
                    Grd.Columns["PATH"].VisibleIndex = -1;
                    Grd.Columns["SERIESNAME"].Visible = true;
                    Grd.Columns["SERIESNAME"].Caption = Resource.clsGrid_SeriesName;
                    strSaveSearchNo = "";
                }
                else if (fldrPath == "")
                {
                    // An empty path shows PATH as the document id column at slot 12, with ID's
                    // width, and makes PATH the column lastColumnWidth stretches.
                    Grd.Columns["PATH"].VisibleIndex = 12;
                    Grd.Columns["ID"].VisibleIndex = -1;
                    Grd.Columns["DOCUMENTID"].VisibleIndex = -1;
                    Grd.Columns["PATH"].Caption = Resource.clsGrid_Cap_DocID;
                    Grd.Columns["PATH"].Width = Grd.Columns["ID"].Width;
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "PATH";
                }
                else if (fldrPath.StartsWith("MW"))
                {
                    // MW paths hide both id columns, so NAME becomes the column to stretch.
                    Grd.Columns["ID"].VisibleIndex = -1;
                    Grd.Columns["PATH"].VisibleIndex = -1;
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "NAME";
                }
                else
                {
                    Grd.Columns["ID"].VisibleIndex = 12;
                    Grd.Columns["PATH"].VisibleIndex = -1;
                    Grd.Columns["ID"].Caption = Resource.clsGrid_Cap_DocID;
                    Grd.Columns["DOCUMENTID"].Caption = Resource.clsGrid_Cap_DocID_new;
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "ID";
                    // For FD paths, the first ten characters are passed to
                    // ISDOCIDSETTINGS_ONCABINET, and a true result shows DOCUMENTID at slot 12
                    // instead of ID. A path shorter than ten characters makes Substring throw, and
                    // the catch logs the path and reports the error.
                    if (fldrPath.StartsWith("FD"))
                    {
                        var b = Convert.ToBoolean(
                            DB.cmdExecuteScalar(
                                "SELECT DBO.ISDOCIDSETTINGS_ONCABINET('" +
                                SqlText(fldrPath.ToString().Substring(0, 10)) + "')", false).ToString());
                        if (b)
                        {
                            Grd.Columns["ID"].Visible = false;
                            Grd.Columns["DOCUMENTID"].VisibleIndex = 12;
                            clsAppSetting.ApplicationSetting.strLastVisibleColumn = "DOCUMENTID";
                        }
                        else
                        {
                            Grd.Columns["ID"].VisibleIndex = 12;
                            Grd.Columns["DOCUMENTID"].Visible = false;
                            clsAppSetting.ApplicationSetting.strLastVisibleColumn = "ID";
                        }
                    }
                }

                // A custom layout hides the default data columns and rebuilds the order from the
                // user's FOLDERSETTING rows sorted by ORDERID. It loads the UR0000 rows when
                // ToCheck_ALLUSERSetting_Columns returns true.
                if ((bool)DB.cmdExecuteScalar(
                        "SELECT DBO.ISCUSTOMISECOLUMN('" + SqlText(fldrPath) +
                        "','" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "')", false))
                {
                    var datPropDetails = DB.cmdDataset(
                        "SELECT FOLDERID, PROPERTYID, ORDERID, USERID,SORTORDER FROM FOLDERSETTING WHERE FOLDERID='" +
                        SqlText(fldrPath) + "' AND USERID='" + SqlText(clsAppSetting.ApplicationSetting.UserID) +
                        "' ORDER BY ORDERID");
                    if (ToCheck_ALLUSERSetting_Columns(ref datPropDetails))
                        DB.cmdDataset(
                            "SELECT FOLDERID, PROPERTYID, ORDERID, USERID,SORTORDER FROM FOLDERSETTING WHERE FOLDERID='" +
                            SqlText(fldrPath) + "' AND USERID='UR0000' ORDER BY ORDERID", ref datPropDetails);
                    Grd.Columns["DESCRIPTION"].Visible = false;
                    Grd.Columns["DISPLAY SIZE"].Visible = false;
                    Grd.Columns["CREATED DATE"].Visible = false;
                    Grd.Columns["MODIFIED DATE"].Visible = false;
                    Grd.Columns["ACCESSED DATE"].Visible = false;
                    Grd.Columns["VERSION"].Visible = false;
                    Grd.Columns["OUT BY"].Visible = false;
                    Grd.Columns["PAGECOUNT"].Visible = false;
                    Grd.Columns["ID"].Visible = false;
                    Grd.Columns["FLAGNAME"].Visible = false;
                    Grd.Columns["DOCUMENTID"].Visible = false;

                    // Slot numbers are 5 plus ORDERID, so ORDERID 1 lands at 6 and ORDERID 3 at 8,
                    // after the fixed icon and NAME slots. TH0000, DC0000 and SO0000 rows are
                    // skipped. Because rows arrive in ORDERID order, strLastVisibleColumn ends as
                    // the column with the highest ORDERID that was placed.
                    var intOrderID = 5;
                    for (short i = 0; i <= datPropDetails.Tables[0].Rows.Count - 1; i++)
                        switch (datPropDetails.Tables[0].Rows[i]["PROPERTYID"].ToString())
                        {
                            case "TH0000":
                                continue;
                            case "DC0000":
                                continue;
                            case "SO0000":
                                continue;
                            case "DC0001":
                                Grd.Columns["DESCRIPTION"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "DESCRIPTION";
                                break;
                            case "DC0002":
                                Grd.Columns["DISPLAY SIZE"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "DISPLAY SIZE";
                                break;
                            case "DC0003":
                                Grd.Columns["VERSION"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "VERSION";
                                break;
                            case "DC0004":
                                Grd.Columns["OUT BY"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "OUT BY";
                                break;
                            case "DC0005":
                                Grd.Columns["PAGECOUNT"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "PAGECOUNT";
                                break;
                            case "DC0006":
                                Grd.Columns["MODIFIED DATE"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "MODIFIED DATE";
                                break;
                            case "DC0007":
                                Grd.Columns["CREATED DATE"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "CREATED DATE";
                                break;
                            case "DC0008":
                                Grd.Columns["ACCESSED DATE"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "ACCESSED DATE";
                                break;
                            case "DC0009":
                                Grd.Columns["LOCATION"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "LOCATION";
                                break;
                            case "DC0010":
                                Grd.Columns["ID"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "ID";
                                break;
                            case "DC0011":
                                Grd.Columns["DOCUMENTID"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "DOCUMENTID";
                                break;
                            case "DC0012":
                                Grd.Columns["FLAGNAME"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "FLAGNAME";
                                break;
                            case "DC0013":
                                Grd.Columns["OWNER"].VisibleIndex =
                                    intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "OWNER";
                                break;
                            // Any other PROPERTYID refers to a property column such as those
                            // FillFoldersFiles adds. It is placed only if the grid has a column of
                            // that name.
                            default:
                                if (Grd.Columns[datPropDetails.Tables[0].Rows[i]["PROPERTYID"].ToString()] is not null)
                                {
                                    Grd.Columns[datPropDetails.Tables[0].Rows[i]["PROPERTYID"].ToString()]
                                            .VisibleIndex =
                                        intOrderID + Convert.ToInt32(datPropDetails.Tables[0].Rows[i]["ORDERID"]);
                                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = datPropDetails.Tables[0]
                                        .Rows[i]["PROPERTYID"].ToString();
                                }

                                break;
                        }

                    datPropDetails.Dispose();
                }
            }
            catch (Exception ex)
            {
                // The folder path is written to the log before the error is shown, so a failing
                // layout can be matched to its folder.
                Common.WriteLog(fldrPath);
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs even after an error. CUSTOMPOPUP is shown at 10 pixels unless Session
                // IsBrowseFromWindow is true. Convert.ToBoolean of a missing session value gives
                // false, so the column is shown by default.
                if (Convert.ToBoolean(HttpContext.Current.Session["IsBrowseFromWindow"]) == false)
                {
                    Grd.Columns["CUSTOMPOPUP"].Width = Unit.Pixel(10);
                    Grd.Columns["CUSTOMPOPUP"].Visible = true;
                }
                else
                {
                    Grd.Columns["CUSTOMPOPUP"].Visible = false;
                }

                // The icon columns get fixed narrow widths and blank captions here, after any
                // saved width, so they cannot be widened by saved settings.
                Grd.Columns["FLAGICON"].Width = Unit.Pixel(18);
                Grd.Columns["ICON"].Width = Unit.Pixel(16);
                Grd.Columns["XICON"].Width = Unit.Pixel(10);
                Grd.Columns["ICON"].Caption = " ";
                Grd.Columns["XICON"].Caption = " ";
                Grd.Columns["CUSTOMPOPUP"].Caption = " ";
                Grd.Columns["FLAGICON"].Caption = " ";
                Grd.Columns["ICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                Grd.Columns["ICON"].CellStyle.Paddings.Padding = Unit.Pixel(0);
                Grd.Columns["CUSTOMPOPUP"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                Grd.Columns["CUSTOMPOPUP"].CellStyle.Paddings.Padding = Unit.Pixel(0);
                Grd.Columns["XICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                Grd.Columns["XICON"].CellStyle.Paddings.Padding = Unit.Pixel(0);
                Grd.Columns["FLAGICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                Grd.Columns["FLAGICON"].CellStyle.Paddings.Padding = Unit.Pixel(0);
                // Called last because it sums the final visible widths.
                lastColumnWidth(Grd);
                if (DB is not null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Fills leftover screen width by widening strLastVisibleColumn. The available space is
        /// screenWidth minus the ExpectedPanelWidth user setting, a 40-pixel left area and a
        /// 26-pixel margin; if the visible columns sum to less, the difference is added. With
        /// screenWidth 1600, a panel of 300 and columns of 900, the space is 1600 - 300 - 40 - 26 =
        /// 1234, so the last column grows by 334 pixels. Wider grids are left unchanged.
        /// </summary>
        public void lastColumnWidth(ASPxGridView Grd)
        {
            try
            {
                var nTotalWidth = 0;
                double nRightPanelWidth = 0;
                // Reads the user settings object from Session objUserSettings. If it is missing,
                // the call fails and the catch reports it without changing any width.
                var dblTotalPanelWidth = Convert.ToString(
                    ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"])
                    .GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExpectedPanelWidth));
                if (!string.IsNullOrEmpty(dblTotalPanelWidth))
                    double.TryParse(dblTotalPanelWidth.Replace(",", "."), out nRightPanelWidth);
                var leftWidth = 40d;
                var intPageMargin = 26;
                foreach (GridViewColumn column in Grd.VisibleColumns)
                    nTotalWidth = nTotalWidth + Convert.ToInt32(column.Width.Value);
                if (nTotalWidth < clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(nRightPanelWidth) -
                    Convert.ToInt32(leftWidth) - intPageMargin)
                {
                    var dblPanelColWidth = clsAppSetting.ApplicationSetting.screenWidth -
                                           Convert.ToInt32(nRightPanelWidth) - Convert.ToInt32(leftWidth) -
                                           nTotalWidth - intPageMargin;
                    // The new width is the old width plus the gap, in whole pixels;
                    // Unit.Pixel(x).Value is x itself.
                    Grd.Columns[clsAppSetting.ApplicationSetting.strLastVisibleColumn].Width =
                        Convert.ToInt32(Grd.Columns[clsAppSetting.ApplicationSetting.strLastVisibleColumn].Width
                                            .Value + Unit.Pixel(dblPanelColWidth).Value);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// External counterpart of lastColumnWidth, with a fixed 280-pixel right panel, a 26-pixel
        /// margin and no left area. The gap minus 2 is added to CREATED DATE, less another 10. With
        /// screenWidth 1400 and columns of 1000, the gap is 1400 - 280 - 26 - 1000 = 94, so CREATED
        /// DATE grows by 94 - 2 - 10 = 82 pixels.
        /// </summary>
        public void columnWidhForExternal(ASPxGridView Grd)
        {
            try
            {
                var nTotalWidth = 0;
                var nRightPanelWidth = 280;
                var intPageMargin = 26;
                foreach (GridViewColumn column in Grd.VisibleColumns)
                    nTotalWidth = nTotalWidth + Convert.ToInt32(column.Width.Value);
                if (nTotalWidth < clsAppSetting.ApplicationSetting.screenWidth - nRightPanelWidth - intPageMargin)
                {
                    var dblPanelColWidth = clsAppSetting.ApplicationSetting.screenWidth - nRightPanelWidth -
                                           nTotalWidth - intPageMargin;
                    dblPanelColWidth = dblPanelColWidth - 2;
                    Grd.Columns["CREATED DATE"].Width = Convert.ToInt32(
                                                            Grd.Columns["CREATED DATE"].Width.Value + Unit
                                                                .Pixel(dblPanelColWidth).Value) - 10;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #region "FILLING SPECIAL FOLDERS"

        /// <summary>
        /// Shows five fixed rows whose ID and PATH are CALENDAR, MWCO, MWFV, MWSL and MWRA, with
        /// resource names and descriptions and icons named after the key. No query runs and no
        /// DefaultView sort is set. MWCO, MWFV, MWSL and MWRA are keys FillGrid routes when the
        /// matching tree node is chosen.
        /// </summary>
        public void FillMyWorkSpace(ASPxGridView Grd)
        // My Workspace Folders
        {
            var dt_New = new DataTable();
            try
            {
                // SET HERE COLUMNS
                dt_New = GridTable();
                // Each fixed row fills the fields the templates and layout read: TAG b, a null
                // CHECK OUT, DOCTYPE "0", flag -1.png and empty SEID, OWNERID and paging text.
                var rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode9;
                rootNode["PATH"] = "CALENDAR";
                rootNode["ICON"] = "CALENDER.png";
                rootNode["DESCRIPTION"] = Resource.CALANDERDesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "CALENDAR";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //CHECKED OUT DOCUMENTS
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode1;
                rootNode["PATH"] = "MWCO";
                rootNode["ICON"] = "MWCO.png";
                rootNode["DESCRIPTION"] = Resource.MWCODesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWCO";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //FAVORITES
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode13;
                rootNode["PATH"] = "MWFV";
                rootNode["ICON"] = "MWFV.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode13;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWFV";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //PUBLIC SHARE
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode10;
                rootNode["PATH"] = "MWSL";
                rootNode["ICON"] = "MWSL.png";
                rootNode["DESCRIPTION"] = Resource.MWSLDesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWSL";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //RECENTLY ACCESSED
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode4;
                rootNode["PATH"] = "MWRA";
                rootNode["ICON"] = "MWRA.png";
                rootNode["DESCRIPTION"] = Resource.MWRADesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWRA";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //SET COLUMN
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";

                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                // Set before setGridColumns, whose MW branch sets it to NAME again unless a custom
                // layout then changes it.
                clsAppSetting.ApplicationSetting.strLastVisibleColumn = "NAME";
                //OPEN ICON
                CreateIconTemplate(Grd, "CABINET");
                //HIDE COLUMNS
                hideGridColumns("", Grd);
                // MW takes setGridColumns' MW branch, which hides ID and PATH.
                setGridColumns(Grd, "MW");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        /// <summary>
        /// Shows two fixed rows, MWFL and MWFD, with TAG b1 and b2, so a TAG-first sort keeps MWFL
        /// on top. The sort string is whatever SetGridColumnSortOrder stored last, because this
        /// method does not reload it. Both rows carry XICON "0♠0♠False♠": not checked out, DOCTYPE
        /// 0, not a link and no workflow id.
        /// </summary>
        public void FillFavoriteNodes(ASPxGridView Grd)
        {
            var dt_New = new DataTable();
            try
            {
                dt_New = GridTable();
                //MY FAVORUTE FILES
                var rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode8;
                rootNode["PATH"] = "MWFL";
                rootNode["ICON"] = "MWFL.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode8_Desc;
                rootNode["TAG"] = "b1";
                rootNode["ID"] = "MWFL";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["XICON"] = "0♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                //MY FAVORITE FOLDERS
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode3;
                rootNode["PATH"] = "MWFD";
                rootNode["ICON"] = "MWFD.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode3_Desc;
                rootNode["TAG"] = "b2";
                rootNode["ID"] = "MWFD";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["XICON"] = "0♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                //SET COLUMN
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                // SORT WITH TAG
                ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                //OPEN ICON
                CreateIconTemplate(Grd, "CABINET");
                //HIDE COLUMNS
                hideGridColumns("", Grd);
                // MWFV starts with MW, so ID and PATH are hidden. FillGrid routes MWFL and MWFD at
                // level 3 to FillFoldersFiles with modes 11 and 10.
                setGridColumns(Grd, "MWFV");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        /// <summary>
        /// Shows three fixed rows, MWSL-SL, MWSL-RL and MWSL-SR. The first has TAG b1 and the other
        /// two b2, so the first stays on top and the saved sort orders the other two. Like
        /// FillFavoriteNodes, it reuses the sort string already stored. None of these keys has its
        /// own FillGrid branch, so selecting one reaches FillFoldersFiles with the default mode,
        /// where the MW prefix skips the container right check.
        /// </summary>
        public void FillPublicShareNodes(ASPxGridView Grd)
        {
            var dt_New = new DataTable();
            try
            {
                dt_New = GridTable();
                //MY SHARED WITH OTHERS -FILES
                var rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode11;
                rootNode["PATH"] = "MWSL-SL";
                rootNode["ICON"] = "MWSL-SL.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode11_Desc;
                rootNode["TAG"] = "b1";
                rootNode["ID"] = "MWSL-SL";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["XICON"] = "0♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                //SHARED WITH ME -FILES
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode12;
                rootNode["PATH"] = "MWSL-RL";
                rootNode["ICON"] = "MWSL-RL.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode12_Desc;
                rootNode["TAG"] = "b2";
                rootNode["ID"] = "MWSL-RL";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["XICON"] = "0♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                // PUBLIC FOLDERS
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode14;
                rootNode["PATH"] = "MWSL-SR";
                rootNode["ICON"] = "MWSL-SR.png";
                rootNode["DESCRIPTION"] = Resource.DVRootNode14;
                rootNode["TAG"] = "b2";
                rootNode["ID"] = "MWSL-SR";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["XICON"] = "0♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                //SET COLUMN
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                // SORT WITH TAG
                ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                //OPEN ICON
                CreateIconTemplate(Grd, "CABINET");
                //HIDE COLUMNS
                hideGridColumns("", Grd);
                // MWSL selects setGridColumns' MW layout branch.
                setGridColumns(Grd, "MWSL");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        /// <summary>
        /// Shows WFLOWATM and WFLOWPBM for every user. It adds WFLOWMW only for administrators or
        /// for users found among the managers or watchers of a WFMASTER or WFINSTANCEMASTER entry.
        /// TAGs b1, b2 and b3 keep the rows in that order under a TAG-first sort.
        /// </summary>
        public void FillWorkFlowNodes(ASPxGridView Grd) // My Workspace Folders
        {
            var dt_New = new DataTable();
            try
            {
                // SET HERE COLUMNS
                dt_New = GridTable();
                //MY WORKFLOW TASKLIST
                var rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVWorkFlow_Node1;
                rootNode["PATH"] = "WFLOWATM";
                rootNode["ICON"] = "WFLOWATM.png";
                rootNode["DESCRIPTION"] = Resource.DVWorkFlow_Node1_Desc;
                rootNode["TAG"] = "b1";
                rootNode["ID"] = "WFLOWATM";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                //MY WORKFLOW PB
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVWorkFlow_Node2;
                rootNode["PATH"] = "WFLOWPBM";
                rootNode["ICON"] = "WFLOWPBM.png";
                rootNode["DESCRIPTION"] = Resource.DVWorkFlow_Node2_Desc;
                rootNode["TAG"] = "b2";
                rootNode["ID"] = "WFLOWPBM";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                dt_New.Rows.Add(rootNode);
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // The || chain stops early: administrators run no query, and the instance table is
                // counted only when the first count is 0. Matching is a LIKE '%id%' substring test
                // on the text WF_GETUSERIDS returns for MANAGERS and WATCHERS, with the user id
                // escaped by SqlText.
                if (clsAppSetting.ApplicationSetting.IsAdmin || (int)DB.cmdExecuteScalar(
                        "SELECT COUNT(WFID) FROM WFMASTER WHERE DBO.WF_GETUSERIDS(MANAGERS,NULL,NULL ) LIKE '%" +
                        SqlText(clsAppSetting.ApplicationSetting.UserID) + "%' OR " +
                        "DBO.WF_GETUSERIDS(WATCHERS,NULL,NULL ) LIKE '%" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "%'",
                        false) > 0
                    || (int)DB.cmdExecuteScalar(
                        "SELECT COUNT(WFID) FROM WFINSTANCEMASTER WHERE DBO.WF_GETUSERIDS(MANAGERS,NULL,NULL ) LIKE '%" +
                        SqlText(clsAppSetting.ApplicationSetting.UserID) + "%' OR " +
                        "DBO.WF_GETUSERIDS(WATCHERS,NULL,NULL ) LIKE '%" +
                        SqlText(clsAppSetting.ApplicationSetting.UserID) + "%'", false) > 0)
                {
                    //MY WORKFLOW MANAGED/ WATCHING
                    rootNode = dt_New.NewRow();
                    rootNode["NAME"] = Resource.DVWorkFlow_Node3;
                    rootNode["PATH"] = "WFLOWMW";
                    rootNode["ICON"] = "WFLOWMW.png";
                    rootNode["DESCRIPTION"] = Resource.DVWorkFlow_Node3_Desc;
                    rootNode["TAG"] = "b3";
                    rootNode["ID"] = "WFLOWMW";
                    rootNode["CHECK OUT"] = DBNull.Value;
                    rootNode["DOCTYPE"] = "0";
                    rootNode["THUMBNAIL"] = null;
                    rootNode["FLAGICON"] = "-1.png";
                    rootNode["PREV"] = "";
                    rootNode["NEXT"] = "";
                    rootNode["PAGENO"] = "";
                    rootNode["SEID"] = "";
                    rootNode["OWNERID"] = "";
                    dt_New.Rows.Add(rootNode);
                }

                // Closed before the grid work; SetGridColumnSortOrder and setGridColumns open
                // their own local connections.
                DB.closeConnection();
                DB.Dispose();
                //SET COLUMN
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                // Reloads the root sort string before the TAG-first sort is applied.
                SetGridColumnSortOrder();
                // SORT WITH TAG
                ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                //OPEN ICON
                CreateIconTemplate(Grd, "CABINET");
                //HIDE COLUMNS
                hideGridColumns("", Grd);
                setGridColumns(Grd, "MW");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        /// <summary>
        /// Returns four fixed rows for the browser, with MWFD, MWFL, MWRA and MWCO in FFID.
        /// Resource names go into NAME and PATH, and each row gets an images\Folder icon path when
        /// the key's image exists, else 1.png. On an error it returns null rather than a partial
        /// table.
        /// </summary>
        public DataTable FillMyWorkSpace_DocumentBrowser() // My Workspace Folders
        {
            var dt_New = new DataTable();
            try
            {
                // SET HERE COLUMNS
                dt_New = new DataTable
                {
                    Columns =
                    {
                        new DataColumn("NAME", Type.GetType("System.String")),
                        new DataColumn("FFID", Type.GetType("System.String")),
                        new DataColumn("ICON", Type.GetType("System.String")),
                        new DataColumn("PATH", Type.GetType("System.String")),
                        new DataColumn("ICONID", Type.GetType("System.String")),
                        new DataColumn("DOCTYPE", Type.GetType("System.String")),
                        new DataColumn("SEID", Type.GetType("System.String")),
                        new DataColumn("OWNERID", Type.GetType("System.String"))
                    }
                };

                var rootNode = dt_New.NewRow();
                //CABINET FILES
                rootNode["NAME"] = Resource.DVRootNode3;
                rootNode["PATH"] = Resource.DVRootNode3;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWFD" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWFD" + ".png";
                else
                    rootNode["ICON"] = "1.png";
                rootNode["FFID"] = "MWFD";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt_New.Rows.Add(rootNode);
                //MY FAVORUTE FILES
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode8;
                rootNode["PATH"] = Resource.DVRootNode8;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWFL" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWFL" + ".png";
                else
                    rootNode["ICON"] = "1.png";
                rootNode["FFID"] = "MWFL";
                rootNode["DOCTYPE"] = "0";
                rootNode["OWNERID"] = "";
                rootNode["SEID"] = "";
                rootNode["ICONID"] = "";
                dt_New.Rows.Add(rootNode);
                //RECENTLY ACCESSED
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode4;
                rootNode["PATH"] = Resource.DVRootNode4;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWRA" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWRA" + ".png";
                else
                    rootNode["ICON"] = "1.png";
                rootNode["FFID"] = "MWRA";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt_New.Rows.Add(rootNode);
                //CHECKED OUT DOCUMENTS
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode1;
                rootNode["PATH"] = Resource.DVRootNode1;
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + "MWCO" + ".png")))
                    rootNode["ICON"] = "images\\Folder\\" + "MWCO" + ".png";
                else
                    rootNode["ICON"] = "1.png";
                rootNode["FFID"] = "MWCO";
                rootNode["DOCTYPE"] = "0";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                rootNode["ICONID"] = "";
                dt_New.Rows.Add(rootNode);
                return dt_New;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        /// <summary>
        ///     PENDING CHECKPOUT NODE IN MY WORKSPACE
        /// </summary>
        /// <param name="Grd"></param>
        /// <param name="node"></param>
        /// <param name="dtSecurity"></param>
        private void FillPendingCheckout(ASPxGridView Grd, TreeListNode node, ref DataTable dtSecurity)
        {
            // Loads the pending check-out list from FILLFOLDERFILES with INTID 5, the node's TAG
            // as FID and false as VIEW. It applies the LIST filter and returns the security table
            // through dtSecurity. Each row's IDNAMEPATH is split on > into PATH and LOCATION, and
            // XICON starts with a fixed state of 1. The grid uses the FILEFOLDER templates, so the
            // XICON column is rendered too.
            var dt_New = new DataTable();
            try
            {
                dt_New = GridTable();
                var al = new ArrayList();
                al.Add("INTID");
                al.Add("FID");
                al.Add("UID");
                al.Add("VIEW");
                al.Add("STARTNO");
                al.Add("ENDNO");
                var alVal = new ArrayList();
                alVal.Add(5);
                alVal.Add(node.GetValue("TAG"));
                alVal.Add(clsAppSetting.ApplicationSetting.UserID);
                alVal.Add(false);
                alVal.Add(DBNull.Value);
                alVal.Add(DBNull.Value);
                var dsDocs = new DataSet();
                var userRights = new ArrayList();
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                dsDocs = DB.storeProcedureDataset("FILLFOLDERFILES", al, alVal, null, null, null, null);
                //SECURITY PART
                dtSecurity = new DataTable();
                dsDocs.Tables[1].TableName = "SECURITY";
                dtSecurity = dsDocs.Tables["SECURITY"].Copy();
                var iDocSearchPath = new string[3];
                for (var i = 0; i <= dsDocs.Tables[0].Rows.Count - 1; i++)
                {
                    if (clsAppSetting.ApplicationSetting.UserID.ToString() != dsDocs.Tables[0].Rows[i]["OWNERID"].ToString() &&
                        !userRights.Contains(dsDocs.Tables[0].Rows[i]["SEID"]))
                    {
                        DataRow[] dtrow = null;
                        dtrow = dtSecurity.Select("SECURITYID='" + dsDocs.Tables[0].Rows[i]["SEID"] + "'");
                        if (Common.FileFolderRight(dsDocs.Tables[0].Rows[i]["SEID"].ToString(),
                            dsDocs.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, dtrow))
                            userRights.Add(dsDocs.Tables[0].Rows[i]["SEID"]);
                        else
                            continue;
                    }

                    // Part 0 of IDNAMEPATH becomes PATH and part 1 becomes LOCATION, so "x>y"
                    // gives PATH x and LOCATION y. A value without > yields one part, and reading
                    // part 1 throws, ending the loop through the catch.
                    iDocSearchPath = dsDocs.Tables[0].Rows[i]["IDNAMEPATH"].ToString().Split('>');
                    var dr = dt_New.NewRow();
                    dr["NAME"] = dsDocs.Tables[0].Rows[i]["FNAME"];
                    dr["DESCRIPTION"] = dsDocs.Tables[0].Rows[i]["FDESC"];
                    dr["CREATED DATE"] = dsDocs.Tables[0].Rows[i]["CRDATE"];
                    dr["MODIFIED DATE"] = dsDocs.Tables[0].Rows[i]["MDDATE"];
                    dr["ACCESSED DATE"] = dsDocs.Tables[0].Rows[i]["ACDATE"];
                    dr["ID"] = dsDocs.Tables[0].Rows[i]["FFID"];
                    dr["CHECK OUT"] = dsDocs.Tables[0].Rows[i]["CKOUT"];
                    dr["OUT BY"] = dsDocs.Tables[0].Rows[i]["CKNAME"];
                    dr["SECTIONNAME"] = dsDocs.Tables[0].Rows[i]["SECTIONNAME"];
                    dr["SECTIONID"] = dsDocs.Tables[0].Rows[i]["SECTIONID"];
                    // FOLDERHEADERID holds the node's TAG, the same value sent as FID.
                    dr["FOLDERHEADERID"] = node.GetValue("TAG");
                    dr["SEID"] = dsDocs.Tables[0].Rows[i]["SEID"];
                    dr["OWNERID"] = dsDocs.Tables[0].Rows[i]["OWNERID"];
                    dr["DOCTYPE"] = dsDocs.Tables[0].Rows[i]["DOCTYPE"] == DBNull.Value
                        ? "0"
                        : dsDocs.Tables[0].Rows[i]["DOCTYPE"].ToString();
                    dr["WFINSTANCEID"] = dsDocs.Tables[0].Rows[i]["WFINSTANCEID"];
                    dr["PROFID"] = dsDocs.Tables[0].Rows[i]["PROFID"];
                    if (dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] == DBNull.Value)
                        dr["FLAGICON"] = "-1.png";
                    else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Flags\\" +
                                                                            dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] +
                                                                            ".png")))
                        dr["FLAGICON"] = dsDocs.Tables[0].Rows[i]["FLAGIMAGE"] + ".png";
                    else
                        dr["FLAGICON"] = "-1.png";
                    dt_New.Rows.Add(dr);
                    if (dr["ID"].ToString().StartsWith("FD"))
                    {
                        dr["TAG"] = "b";
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                           dsDocs.Tables[0].Rows[i]["ICONID"] + ".png")))
                            dr["ICON"] = dsDocs.Tables[0].Rows[i]["ICONID"] + ".png";
                        else
                            dr["ICON"] = "1.png";
                        // The first XICON field is fixed at 1 here rather than derived from CHECK
                        // OUT.
                        dr["XICON"] = "1♠0♠False♠" + dr["WFINSTANCEID"];
                    }
                    else
                    {
                        dr["TAG"] = "c";
                        dr["DIGISIGN"] = dsDocs.Tables[0].Rows[i]["DIGISIGN"];
                        dr["SIZE"] = dsDocs.Tables[0].Rows[i]["FSIZE"].ToString();
                        var fssize = dsDocs.Tables[0].Rows[i]["FSIZE"].ToString();
                        // Convert.ToInt64 makes this an integer division that truncates: 1536
                        // bytes shows 1 KB here, where FillFoldersFiles rounds it to 2 KB.
                        // Anything under 1024 bytes gives 0 KB and is shown as 1 KB.
                        fssize = Convert.ToInt32(Convert.ToInt64(fssize) / 1024).ToString() + " KB";
                        if (fssize == "0 KB")
                            dr["DISPLAY SIZE"] = "1 KB";
                        else
                            dr["DISPLAY SIZE"] = fssize;
                        // Convert.ToInt16 throws for counts above 32767. A count of 0 or 1 shows
                        // as a blank.
                        dr["VERSION"] =
                            Convert.ToInt16(dsDocs.Tables[0].Rows[i]["VERSIONS"].ToString()) <= 1
                                ? (object)" "
                                : dsDocs.Tables[0].Rows[i]["VERSIONS"].ToString();
                        var fsName = dsDocs.Tables[0].Rows[i]["FNAME"].ToString();
                        // Here the name is upper-cased, so the link test compares with .LNK, and a
                        // .PDF extension looks for PDF.png under images\Folder.
                        var fsExt = Path.GetExtension(fsName.ToUpper(Common.getculture()));
                        dr["EXTENSION"] = fsExt;
                        if (fsExt == ".LNK")
                            fsExt = Path.GetExtension(Path.GetFileNameWithoutExtension(fsName.ToUpper(Common.getculture())));
                        if (dsDocs.Tables[0].Rows[i]["DOCTYPE"].ToString() == "1")
                            dr["ICON"] = "retention.png";
                        else if (fsExt == "")
                            dr["ICON"] = "Others.png";
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" +
                                                                                fsExt.Substring(1) + ".png")))
                            dr["ICON"] = fsExt.Substring(1) + ".png";
                        else
                            dr["ICON"] = "Others.png";
                        // The DOCTYPE field comes from the grid row, where a null DOCTYPE was
                        // already stored as "0".
                        dr["XICON"] = "1♠" + dr["DOCTYPE"] + "♠False♠" + dr["WFINSTANCEID"];
                    }

                    dr["PATH"] = iDocSearchPath[0];
                    dr["NOTES"] = dsDocs.Tables[0].Rows[i]["NOTES"];
                    dr["LINKTO"] = dsDocs.Tables[0].Rows[i]["LINKTO"];
                    if (dsDocs.Tables[0].Rows[i]["THUMBNAIL"] == DBNull.Value)
                        dr["THUMBNAIL"] = null;
                    else
                        dr["THUMBNAIL"] = dsDocs.Tables[0].Rows[i]["THUMBNAIL"];
                    // Multi-page rows label PAGENO with the clsGrid_Cap_PageCount resource plus "
                    // 1/" and the count, and set PREV and NEXT to null instead of empty text.
                    if (dsDocs.Tables[0].Rows[i]["PAGECOUNTS"].ToString() != "0" &&
                        dsDocs.Tables[0].Rows[i]["PAGECOUNTS"].ToString() != "1")
                    {
                        dr["PAGECOUNT"] = dsDocs.Tables[0].Rows[i]["PAGECOUNTS"];
                        dr["PREV"] = null;
                        dr["NEXT"] = null;
                        dr["PAGENO"] = Resource.clsGrid_Cap_PageCount + " 1/" + dsDocs.Tables[0].Rows[i]["PAGECOUNTS"];
                    }
                    else
                    {
                        if (dsDocs.Tables[0].Rows[i]["PAGECOUNTS"].ToString() == "1")
                            dr["PAGECOUNT"] = dsDocs.Tables[0].Rows[i]["PAGECOUNTS"];
                        dr["PREV"] = "";
                        dr["NEXT"] = "";
                        dr["PAGENO"] = "";
                    }

                    dr["VERSIONNOTES"] = dsDocs.Tables[0].Rows[i]["VERSIONNOTE"];
                    dr["OWNER"] = dsDocs.Tables[0].Rows[i]["ONAME"];
                    dr["LOCATION"] = iDocSearchPath[1];
                    dr["OCR_FLAG"] = dsDocs.Tables[0].Rows[i]["OCR_FLAG"];
                }

                dsDocs.Clear();
                dsDocs.Dispose();
                //SET COLUMN
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                SetGridColumnSortOrder();
                // SORT WITH TAG
                ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                CreateIconTemplate(Grd, "FILEFOLDER");
                hideGridColumns("", Grd);
                // The MW path hides ID and PATH; the path from IDNAMEPATH stays in the data for
                // other code to read.
                setGridColumns(Grd, "MW");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                // Disposes the DB helper's command object before the finally block closes and
                // disposes the helper itself.
                DB.sqlcmd.Dispose();
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
            }
        }

        /// <summary>
        /// Shows three fixed rows, MWRAA, MWRAC and MWRAN, all with TAG b, so the saved sort string
        /// alone orders them. FillGrid routes these keys to FillFoldersFiles with modes 13, 12 and
        /// 14, where each list is sorted by its own date.
        /// </summary>
        private void FillRecentDocument(ASPxGridView Grd)
        {
            var dt_New = new DataTable();
            try
            {
                // SET HERE COLUMNS
                dt_New = GridTable();
                var rootNode = default(DataRow);
                var i = 0;
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode6;
                rootNode["PATH"] = "MWRAA";
                rootNode["ICON"] = "MWRAA.png";
                rootNode["DESCRIPTION"] = Resource.MWRAADesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWRAA";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                // CHECK OUT was just set to DBNull, so this always yields state 0 and an XICON of
                // "0♠0♠False♠".
                if (rootNode["CHECK OUT"] == DBNull.Value)
                    i = 0;
                else if (rootNode["CHECK OUT"] == clsAppSetting.ApplicationSetting.UserID)
                    i = 1;
                else
                    i = 2;
                rootNode["XICON"] = i + "♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode5;
                rootNode["PATH"] = "MWRAC";
                rootNode["ICON"] = "MWRAC.png";
                rootNode["DESCRIPTION"] = Resource.MWRACDesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWRAC";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                if (rootNode["CHECK OUT"] == DBNull.Value)
                    i = 0;
                else if (rootNode["CHECK OUT"] == clsAppSetting.ApplicationSetting.UserID)
                    i = 1;
                else
                    i = 2;
                rootNode["XICON"] = i + "♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                rootNode = dt_New.NewRow();
                rootNode["NAME"] = Resource.DVRootNode7;
                rootNode["PATH"] = "MWRAN";
                rootNode["ICON"] = "MWRAN.png";
                rootNode["DESCRIPTION"] = Resource.MWRANDesc;
                rootNode["TAG"] = "b";
                rootNode["ID"] = "MWRAN";
                rootNode["CHECK OUT"] = DBNull.Value;
                rootNode["DOCTYPE"] = "0";
                rootNode["THUMBNAIL"] = null;
                rootNode["FLAGICON"] = "-1.png";
                rootNode["PREV"] = "";
                rootNode["NEXT"] = "";
                rootNode["PAGENO"] = "";
                rootNode["SEID"] = "";
                rootNode["OWNERID"] = "";
                if (rootNode["CHECK OUT"] == DBNull.Value)
                    i = 0;
                else if (rootNode["CHECK OUT"] == clsAppSetting.ApplicationSetting.UserID)
                    i = 1;
                else
                    i = 2;
                rootNode["XICON"] = i + "♠0♠False♠";
                dt_New.Rows.Add(rootNode);
                Grd.BeginUpdate();
                Grd.Columns.Clear();
                Grd.DataSource = dt_New;
                Grd.FilterExpression = "";
                foreach (DataColumn c in dt_New.Columns)
                {
                    var col = new GridViewDataTextColumn();
                    if (c.DataType == Type.GetType("System.DateTime"))
                        col.PropertiesEdit.DisplayFormatString = "g";
                    col.FieldName = c.ColumnName;
                    if (c.ColumnName is "ICON" or "XICON" or "FLAGICON" or "CUSTOMPOPUP")
                        col.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    Grd.Columns.Add(col);
                }

                Grd.EndUpdate();
                HttpContext.Current.Session["GridData"] = dt_New;
                // Reloads the root sort string; since all three rows share TAG b, that string
                // alone sets their order.
                SetGridColumnSortOrder();
                // SORT WITH TAG
                ((DataTable)Grd.DataSource).DefaultView.Sort = "TAG," + clsAppSetting.ApplicationSetting.sortString;
                Grd.DataBind();
                Grd.PageIndex = 0;
                Grd.Selection.UnselectAll();
                CreateIconTemplate(Grd, "CABINET");
                hideGridColumns("", Grd);
                setGridColumns(Grd, "MW");
                Grd.SettingsBehavior.AllowGroup = false;
                Grd.SettingsEditing.EditFormColumnCount = 1;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
            finally
            {
                dt_New.Dispose();
            }
        }

        #endregion

        #endregion
    }
}
