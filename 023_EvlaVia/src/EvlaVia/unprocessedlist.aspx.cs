/*
 * Lets a user decide, item by item, what happens to files or folders that clash with items already
 * in a destination folder, then carries those decisions out. On first load the page reads the
 * pending clashes from session, adds a default tick and an HTML comparison to each row, and binds
 * them to the grid. For OPERATION=UPLOAD the session import table is bound as is; otherwise a
 * table of source/destination id pairs is expanded through the DUPLICATEFILEFOLDERDETAILS query. A
 * postback with the argument Performoverwrite runs btnOK_Click, which gathers the ticked rows and
 * each row's choice, then calls the NEWFILE procedure for each uploaded file or CUTCOPYPASTE for
 * each copied or moved item. Failed rows are added to the session table DTFAILEDRESULT, which
 * ShowErrorList binds to the same grid when the client asks for it.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DBOperation;
using GalbeRio;
using System.Drawing;
using System.IO;



namespace EvlaVia
{
    public class unprocessedlist : System.Web.UI.Page
    {
        /// <summary>
        /// Destination folder id from the DEST request value, or the marker ERROR when the page
        /// should only list failures; it is re-read on every request, postbacks included, so
        /// btnOK_Click sees the same value.
        /// </summary>
        string destfolder;
        /// <summary>
        /// Value of OPERATION: UPLOAD selects the import path, with the DTDIMPORTFILEFOLDER session
        /// table and the NEWFILE procedure; any other value goes unchanged to CUTCOPYPASTE.
        /// </summary>
        string Operation;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        protected DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected DevExpress.Web.PanelContent PanelContent2;
        protected System.Web.UI.UpdatePanel UpdateTab;
        protected DevExpress.Web.ASPxGridView gvFileList;
        protected DevExpress.Web.ASPxLabel lblNote;
        protected DevExpress.Web.ASPxLabel lblFooter;
        protected DevExpress.Web.ASPxButton btnOK;
        protected DevExpress.Web.ASPxButton btnCancel;

        /// <summary>
        /// Runs before Page_Load, so the LNCulture setting governs how CreatePreviewHtml formats
        /// dates and which Resources strings the page shows; passing false uses the culture's
        /// default settings instead of the server account's overrides.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // The login check comes first, before any request value or session table is read.
            Common.CheckUserLogin(false);

            destfolder = Request["DEST"];
            Operation = Request["OPERATION"];

            try
            {

                // Grid data is built only on the first request; postbacks do not rebind here, so
                // btnOK_Click reads the rows and template controls the grid already holds.
                if (!IsPostBack)
                {
                    // DEST=ERROR opens the page straight onto the failure list from an earlier run
                    // and loads no clash rows.
                    if (destfolder == "ERROR")
                    {
                        ShowErrorList();
                        return;
                    }
                    DataTable dt;
                    // Import clashes already carry every column the grid and btnOK_Click read, so
                    // the session table is bound without a database call.
                    if (Operation == "UPLOAD")
                    {
                        dt = (DataTable)Session["DTDIMPORTFILEFOLDER"];
                    }
                    else
                    {
                        // For copy or move, the session table only pairs source ids (SID) with
                        // destination ids (DID); the sizes, dates and names come from the
                        // database.
                        dt = (DataTable)Session["DTDUPFILEFOLDER"];


                        string SID = string.Empty;
                        string DID = string.Empty;
                        // Both ids are joined into comma lists with a trailing comma, e.g. rows
                        // (a,x) and (b,y) give SID "a,b," and DID "x,y,"; an empty table gives two
                        // empty strings.
                        if (dt.Rows.Count > 0)
                        {
                            foreach (DataRow dr in dt.Rows)
                            {
                                SID = SID + dr["SID"].ToString() + ",";
                                DID = DID + dr["DID"].ToString() + ",";
                            }
                        }
                        DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        dbo.OpenConnection();
                        // The session still holds the original id table; only the local variable
                        // is switched to the query result below.
                        dt.Dispose();
                        // Single quotes are doubled so the lists stay inside their SQL string
                        // literals; the loop below reads SID, SSIZE, DSIZE, SDATE, DDATE and both
                        // icon ids from the result, so the function must return them.
                        dt = dbo.cmdDataTable("SELECT * FROM DUPLICATEFILEFOLDERDETAILS('" + SID.Replace("'", "''") + "','" + DID.Replace("'", "''") + "')");
                        dbo.closeConnection();
                    }

                    
                    // Every row starts ticked, with VERSIONTICK 0, which is none of the 1 to 3
                    // choice codes btnOK_Click writes later.
                    for (int i = 0; i <= dt.Rows.Count - 1; i++)
                    {
                        DataRow dr = dt.Rows[i];
                        dr["TICK"] = 1;
                        dr["VERSIONTICK"] = 0;
                        // An SID starting with FL marks a file, which is shown with sizes and
                        // modified dates; anything else is treated as a folder, shown with created
                        // dates only, and gets SICONID 1.
                        if (dt.Rows[i]["SID"].ToString().StartsWith("FL"))
                        {
                            // VERSIONNOTES is reused to hold the comparison HTML for display;
                            // btnOK_Click never reads it back and takes the note from the
                            // txtVerNotes box instead.
                            dr["VERSIONNOTES"] = CreatePreviewHtml(true, Convert.ToDecimal(dt.Rows[i]["SSIZE"]), Convert.ToDecimal(dt.Rows[i]["DSIZE"]), Convert.ToDateTime(dt.Rows[i]["SDATE"]), Convert.ToDateTime(dt.Rows[i]["DDATE"]), dt.Rows[i]["SICONID"].ToString(), dt.Rows[i]["DICONID"].ToString());
                        }
                        else
                        {
                            dr["VERSIONNOTES"] = CreatePreviewHtml(false, 0, 0, Convert.ToDateTime(dt.Rows[i]["SDATE"]), Convert.ToDateTime(dt.Rows[i]["DDATE"]), "1", "1");
                            dr["SICONID"] = "1";

                        }
                    }
                    // Headers and grid lines are hidden for the comparison view; ShowErrorList
                    // turns both back on.
                    gvFileList.ControlStyle.BackColor = Color.White;
                    gvFileList.AutoGenerateColumns = false;
                    gvFileList.DataSource = dt;
                    gvFileList.DataBind();

                    gvFileList.Settings.GridLines = GridLines.None;
                    gvFileList.Settings.ShowColumnHeaders = false;
                    // The footer count covers all rows, ticked or not.
                    lblFooter.Text = Resources.Resource.OW_TotalRecords + ": " + dt.Rows.Count.ToString();
                }

                else if (Request[postEventArgumentID] == "Performoverwrite")
                {
                    // Performoverwrite is the event argument the client posts to apply the
                    // choices; postEventArgumentID is the page's name for the ASP.NET
                    // event-argument form field.
                    this.btnOK_Click();
                }

                else if (Request[postEventArgumentID] == "ShowErrorList")
                {

                    // The ShowErrorList postback rebinds the grid to the failures and refreshes
                    // only the UpdateTab panel, not the whole page.
                    ShowErrorList();

                    UpdateTab.Update();
                }

            }
            catch (Exception ex)
            {
                // Errors from any branch are shown to the user, not thrown.
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, whether it succeeded or failed, so the client's
                // processing window is always closed.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Rebinds the grid to the session table DTFAILEDRESULT with generated columns. Clearing
        /// Columns first removes the template columns, so gvFileList_HtmlRowCreated finds no TICK
        /// or VERSIONTICK column afterwards.
        /// </summary>
        private void ShowErrorList()
        {
            try
            {
                DataTable dt;
                dt = (DataTable)Session["DTFAILEDRESULT"];
                gvFileList.DataSource = null;
                gvFileList.Columns.Clear();
                gvFileList.AutoGenerateColumns = true;
                gvFileList.DataSource = dt;
                // The preview row is switched off so no preview text appears under the failure
                // rows.
                gvFileList.PreviewFieldName = "";
                gvFileList.Settings.ShowPreview = false;
                gvFileList.DataBind();

                gvFileList.Settings.GridLines = GridLines.Both;
                gvFileList.Settings.ShowColumnHeaders = true;
                // Limits the visible list to 400 pixels in height and scrolls the rest.
                gvFileList.Settings.VerticalScrollableHeight = 400;

                // Captions are looked up by column name, so DTFAILEDRESULT must have ID, NAME,
                // DISCRIPTION and PATH columns, or the catch below reports the error.
                gvFileList.Columns["ID"].Caption = Resources.Resource.clsGrid_Cap_DocID;
                gvFileList.Columns["NAME"].Caption = Resources.Resource.clsGrid_Cap_FName;
                gvFileList.Columns["DISCRIPTION"].Caption = Resources.Resource.clsGrid_Cap_FDesc;
                gvFileList.Columns["PATH"].Caption = Resources.Resource.clsGrid_Cap_Location;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds a one-row HTML table with the source on the left and the destination on the
        /// right. For files each side shows the size from Common.DisplayFileSize and the modified
        /// date; for folders only the created date, and the sizes are ignored. Dates use the
        /// weekday, month name, two-digit day, year and 12-hour time with AM/PM designator of the
        /// page culture. If building fails, the error is shown and an empty string is returned.
        /// </summary>
        private string CreatePreviewHtml(bool IsFile, decimal ssize, decimal dsize, DateTime sdate, DateTime ddate, string sicon, string dicon)
        {
            try
            {
                if (IsFile)
                {
                    return "<Table><tr><td valign='top' ></td><td><B>" + Resources.Resource.OW_SourceFile + ": </B><BR>" + Resources.Resource.OW_FileSize + ": " + Common.DisplayFileSize(ssize) +
                    "<BR>" + Resources.Resource.OW_modified + ": " + sdate.ToString("dddd, MMMM dd, yyyy, hh:mm tt") + "</td><td width=10></td><td valign='top' ></td><td><B>" + Resources.Resource.OW_DestinationFile + ": </B><BR>" + Resources.Resource.OW_FileSize + ": " + Common.DisplayFileSize(dsize) +
                    "<BR>" + Resources.Resource.OW_modified + ": " + ddate.ToString("dddd, MMMM dd, yyyy, hh:mm tt") + "</td></tr></Table>";
                }
                else
                    return "<Table><tr><td valign='top' ></td><td><B>" + Resources.Resource.OW_SourceFile + ": </B><BR>" + Resources.Resource.OW_DateCreated + ": " + sdate.ToString("dddd, MMMM dd, yyyy, hh:mm tt") +
                   "</td><td width=10></td><td valign='top' ></td><td><B>" + Resources.Resource.OW_DestinationFile + ": </B><BR>" + Resources.Resource.OW_DateCreated + ": " + ddate.ToString("dddd, MMMM dd, yyyy, hh:mm tt") + "</td></tr></Table>";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Creates the empty schema btnOK_Click fills with the ticked rows and then stores in
        /// session. SID, DID, NAME and VERSIONTICK are filled for every operation; FILEDESC through
        /// WFID are filled only for uploads. If adding a column fails, the error is shown and the
        /// partly built table is returned.
        /// </summary>
        private DataTable DuplicateFileFolderTable()
        {
            DataTable dt = new DataTable();
            try
            {

                dt.Columns.Add("SID", Type.GetType("System.String"));
                dt.Columns.Add("DID", Type.GetType("System.String"));
                dt.Columns.Add("NAME", Type.GetType("System.String"));
                dt.Columns.Add("VERSIONNOTES", Type.GetType("System.String"));
                // Holds the choice code 1, 2 or 3 that btnOK_Click maps from the radio list index.
                dt.Columns.Add("VERSIONTICK", Type.GetType("System.Int16"));
                dt.Columns.Add("TICK", Type.GetType("System.Boolean"));

                dt.Columns.Add("FILEDESC", Type.GetType("System.String"));
                dt.Columns.Add("PROFILEID", Type.GetType("System.String"));
                dt.Columns.Add("PROPERTYIDS", Type.GetType("System.String"));
                dt.Columns.Add("PROPERTYVALS", Type.GetType("System.String"));
                dt.Columns.Add("SECTIONID", Type.GetType("System.String"));
                dt.Columns.Add("FILEPATH", Type.GetType("System.String"));

                dt.Columns.Add("FLAGID", Type.GetType("System.String"));
                dt.Columns.Add("NOTES", Type.GetType("System.String"));
                dt.Columns.Add("WFID", Type.GetType("System.String"));

                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
        }

        /// <summary>
        /// Gives each data row's template controls a client name ending in the row's visible index,
        /// e.g. chkTick0, rdVersionTick0, txtVerNotes0 and lblOWWarning0 for the first row, so
        /// client script can reach the controls of one row. Other row types are skipped. The null
        /// checks skip the work when the grid shows the failure list, whose generated columns
        /// include neither TICK nor VERSIONTICK.
        /// </summary>
        protected void gvFileList_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == GridViewRowType.Data)
            {
                GridViewDataColumn column = (sender as ASPxGridView).Columns["TICK"] as GridViewDataColumn;
                if (column != null)
                {
                    ((sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, column, "chkTick") as ASPxCheckBox).ClientInstanceName = "chkTick" + e.VisibleIndex.ToString();
                }

                GridViewDataColumn column1 = (sender as ASPxGridView).Columns["VERSIONTICK"] as GridViewDataColumn;
                if (column1 != null)
                {
                    ((sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, column1, "rdVersionTick") as ASPxRadioButtonList).ClientInstanceName = "rdVersionTick" + e.VisibleIndex.ToString();
                    ((sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, column1, "txtVerNotes") as ASPxTextBox).ClientInstanceName = "txtVerNotes" + e.VisibleIndex.ToString();
                    ((sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, column1, "lblOWWarning") as DevExpress.Web.ASPxLabel).ClientInstanceName = "lblOWWarning" + e.VisibleIndex.ToString();
                }
            }
        }

        /// <summary>
        /// Applies the user's choices; Page_Load calls it for the Performoverwrite postback. It
        /// copies the ticked grid rows into a DuplicateFileFolderTable, saves that in session, then
        /// opens one connection and handles each row in its own try, so one failing row does not
        /// stop the rest. Failures go into the DTFAILEDRESULT table, which must already be in
        /// session, and the client is told through ShowErrorList(true) or ShowErrorList(false)
        /// whether failure rows exist.
        /// </summary>
        private void btnOK_Click()
        {
            DBOperation.clsSQLDBOperation DBOperation = null;
            try
            {
                // While the grid shows failures there is nothing to apply, so the parent window is
                // only hidden.
                if (Request["DEST"] == "ERROR" || Request[postEventArgumentID] == "ShowErrorList")
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.OverwriteWndow.Hide();", true);
                    return;
                }

                // The checkbox, the radio list and the notes box are found in these two template
                // columns by control id.
                GridViewDataColumn chkTick = (GridViewDataColumn)gvFileList.Columns["TICK"];
                GridViewDataColumn rdVersionTick = (GridViewDataColumn)gvFileList.Columns["VERSIONTICK"];
                DataRow dr;
                DataTable dtUserSelection = DuplicateFileFolderTable();

                // Rows are addressed by visible index, the same index used for client names in
                // gvFileList_HtmlRowCreated; only ticked rows are copied.
                for (int rowid = 0; rowid <= gvFileList.VisibleRowCount - 1; rowid++)
                {
                    if ((bool)((ASPxCheckBox)gvFileList.FindRowCellTemplateControl(rowid, chkTick, "chkTick")).Checked)
                    {
                        dr = dtUserSelection.NewRow();
                        dr["SID"] = gvFileList.GetRowValues(rowid, "SID").ToString();
                        dr["DID"] = gvFileList.GetRowValues(rowid, "DID").ToString();
                        dr["NAME"] = gvFileList.GetRowValues(rowid, "NAME").ToString();
                        ASPxRadioButtonList rd = (ASPxRadioButtonList)gvFileList.FindRowCellTemplateControl(rowid, rdVersionTick, "rdVersionTick");
                        // Radio index 0 gives VERSIONTICK 1 with the typed note; index 1 gives 2
                        // and index 2 gives 3, both with no note. With no item selected the index
                        // is -1 and VERSIONTICK stays DBNull.
                        if (rd.SelectedIndex == 0)
                        {
                            ASPxTextBox txtversion = (ASPxTextBox)gvFileList.FindRowCellTemplateControl(rowid, rdVersionTick, "txtVerNotes");
                            dr["VERSIONTICK"] = 1;
                            dr["VERSIONNOTES"] = txtversion.Text;
                        }
                        else if (rd.SelectedIndex == 1)
                        {
                            dr["VERSIONTICK"] = 2;
                            dr["VERSIONNOTES"] = DBNull.Value;
                        }
                        else if (rd.SelectedIndex == 2)
                        {
                            dr["VERSIONTICK"] = 3;
                            dr["VERSIONNOTES"] = DBNull.Value;
                        }

                        // Import rows also carry the path of the uploaded file, which NEWFILE's
                        // document bytes are read from and which is deleted after a successful
                        // import, plus the properties, description, profile, section, flag, notes
                        // and workflow ids.
                        if (Operation == "UPLOAD")
                        {

                            dr["FILEPATH"] = gvFileList.GetRowValues(rowid, "FILEPATH").ToString();
                            dr["PROPERTYIDS"] = gvFileList.GetRowValues(rowid, "PROPERTYIDS");
                            dr["PROPERTYVALS"] = gvFileList.GetRowValues(rowid, "PROPERTYVALS");
                            dr["FILEDESC"] = gvFileList.GetRowValues(rowid, "FILEDESC").ToString();
                            dr["PROFILEID"] = gvFileList.GetRowValues(rowid, "PROFILEID").ToString();
                            dr["SECTIONID"] = gvFileList.GetRowValues(rowid, "SECTIONID").ToString();

                            dr["FLAGID"] = gvFileList.GetRowValues(rowid, "FLAGID").ToString();
                            dr["NOTES"] = gvFileList.GetRowValues(rowid, "NOTES").ToString();
                            dr["WFID"] = gvFileList.GetRowValues(rowid, "WFID").ToString();

                        }

                        dtUserSelection.Rows.Add(dr);
                    }
                }


                // The ticked selection replaces the full clash table under the same session key;
                // the key is cleared below only when no failure rows exist.
                if (Operation == "UPLOAD")
                {
                    Session["DTDIMPORTFILEFOLDER"] = null;
                    Session["DTDIMPORTFILEFOLDER"] = dtUserSelection;
                }
                else
                {
                    Session["DTDUPFILEFOLDER"] = null;
                    Session["DTDUPFILEFOLDER"] = dtUserSelection;
                }

                DBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DBOperation.OpenConnection();

                // For imports, SEID and ATID read the first row of this result, so DEST must match
                // a FOLDERSTRUCTURE row.
                DataTable dtDestFolder = DBOperation.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (Request["DEST"] ?? "").Replace("'", "''") + "'");
                // Failures are appended to the table already in session, so its earlier rows stay
                // and count in the check after the loop.
                DataTable dtFailed = (DataTable)Session["DTFAILEDRESULT"];

                // Parallel lists describe the stored-procedure parameters by position: name,
                // value, a type code, SQL type and size, while Verror receives errors from the
                // call. Each parameter must add exactly one entry to each of the five, or names
                // and values slip out of step.
                ArrayList ProcName = new ArrayList();
                ArrayList ProcParam = new ArrayList();
                ArrayList ProcParamType = new ArrayList();
                ArrayList Verror = new ArrayList();
                ArrayList ProcParamDBType = new ArrayList();
                ArrayList ProcParamSize = new ArrayList();
                for (int j = 0; j <= dtUserSelection.Rows.Count - 1; j++)
                {



                    // Clearing at the top of each pass also drops a half-built list left behind
                    // when the previous row threw before its own clear after NEWFILE.
                    ProcName.Clear();
                    ProcParam.Clear();
                    ProcParamType.Clear();
                    Verror.Clear();
                    ProcParamSize.Clear();
                    ProcParamDBType.Clear();

                    try
                    {

                        if (Operation == "UPLOAD")
                        {
                            // isrightFail stays true while the row may proceed and is set false by
                            // a failed right check; only rows still true reach NEWFILE.
                            bool isrightFail = true;

                            // A new version (1) needs CREATEVERSION and an overwrite (2) needs
                            // OVERWRITEANDDELETE on the destination item DID; keep both (3) is not
                            // checked here.
                            if (dtUserSelection.Rows[j]["VERSIONTICK"].ToString() == "1")
                            {
                                if (!Common.FileFolderRight(dtUserSelection.Rows[j]["DID"].ToString(), RIGHT.CREATEVERSION, null))
                                {
                                    dr = dtFailed.NewRow();
                                    dr["ID"] = dtUserSelection.Rows[j]["DID"].ToString();

                                    // The text from Common.GetPath is split on '>', and its second
                                    // part becomes PATH, with that path's last segment as NAME;
                                    // the description is the A49 message.
                                    string[] allpath = Common.GetPath(dr["ID"].ToString(), "N").Split('>');
                                    dr["NAME"] = System.IO.Path.GetFileName(allpath[1]);
                                    dr["PATH"] = allpath[1];
                                    dr["DISCRIPTION"] = Resources.messages.A49;
                                    dtFailed.Rows.Add(dr);
                                    isrightFail = false;
                                }
                            }
                            else if (dtUserSelection.Rows[j]["VERSIONTICK"].ToString() == "2")
                            {
                                if (!Common.FileFolderRight(dtUserSelection.Rows[j]["DID"].ToString(), RIGHT.OVERWRITEANDDELETE, null))
                                {
                                    dr = dtFailed.NewRow();
                                    dr["ID"] = dtUserSelection.Rows[j]["DID"].ToString();

                                    string[] allpath = Common.GetPath(dr["ID"].ToString(), "N").Split('>');
                                    dr["NAME"] = System.IO.Path.GetFileName(allpath[1]);
                                    dr["PATH"] = allpath[1];
                                    dr["DISCRIPTION"] = Resources.messages.A49;
                                    dtFailed.Rows.Add(dr);
                                    isrightFail = false;
                                }
                            }

                            if (isrightFail)
                            {
                                // NEWFILE parameters start here; the order they are added in is
                                // the order of all five lists.
                                ProcName.Add("OPERATION");
                                ProcParam.Add("IMPORT");
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(10);

                                ProcName.Add("FILE_STATUS");
                                // FILE_STATUS maps the choice code: 1 to NEWVERSION, 2 to
                                // OVERWRITE, 3 to KEEPBOTH.
                                if (dtUserSelection.Rows[j]["VERSIONTICK"].ToString() == "1") ProcParam.Add("NEWVERSION");
                                else if (dtUserSelection.Rows[j]["VERSIONTICK"].ToString() == "2") ProcParam.Add("OVERWRITE");
                                else if (dtUserSelection.Rows[j]["VERSIONTICK"].ToString() == "3") ProcParam.Add("KEEPBOTH");
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(10);

                                // SRCFLID receives the file name, the same value as FNAME.
                                ProcName.Add("SRCFLID");
                                ProcParam.Add(dtUserSelection.Rows[j]["NAME"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(15);

                                ProcName.Add("FID");
                                ProcParam.Add(Request["DEST"]);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("FNAME");
                                ProcParam.Add(dtUserSelection.Rows[j]["NAME"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(255);

                                ProcName.Add("FDESC");
                                ProcParam.Add(dtUserSelection.Rows[j]["FILEDESC"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                // Variable-length text sizes are the string length, e.g. a
                                // 12-character description is sent with size 12, and an empty one
                                // with size 0.
                                ProcParamSize.Add(dtUserSelection.Rows[j]["FILEDESC"].ToString().Length);

                                ProcName.Add("UID");
                                ProcParam.Add(clsAppSetting.ApplicationSetting.UserID);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(6);

                                ProcName.Add("VERNOTE");
                                ProcParam.Add(dtUserSelection.Rows[j]["VERSIONNOTES"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(255);

                                ProcName.Add("THUMBNAIL");
                                // A thumbnail is built at 170 by 220 only for extensions
                                // Common.CanOpenbyGDPictureViewer accepts, and that call also
                                // fills TotalPageCount by reference. In every other case THUMBNAIL
                                // is DBNull with size 0, and the page count keeps its starting
                                // value 0.
                                double ThSize = 0;
                                Nullable<int> TotalPageCount = new Nullable<int>(0);

                                if (Common.CanOpenbyGDPictureViewer(System.IO.Path.GetExtension(dtUserSelection.Rows[j]["NAME"].ToString())))
                                {
                                    byte[] bb = Common.CreateThumbnailNew(dtUserSelection.Rows[j]["FILEPATH"].ToString(), 170, 220, ref TotalPageCount, 1);
                                    if (bb != null)
                                    {
                                        ProcParam.Add(bb);
                                        if ((object)bb != DBNull.Value)
                                            ThSize = bb.Length;
                                        else
                                            ThSize = 0;
                                    }
                                    else
                                    {
                                        ProcParam.Add(DBNull.Value);
                                        ThSize = 0;
                                    }
                                }
                                else
                                {
                                    ProcParam.Add(DBNull.Value);
                                    ThSize = 0;
                                }

                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarBinary);
                                ProcParamSize.Add(ThSize);

                                ProcName.Add("NOTES");
                                ProcParam.Add(dtUserSelection.Rows[j]["NOTES"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(dtUserSelection.Rows[j]["NOTES"].ToString().Length);

                                ProcName.Add("LINKTO");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("PAGECOUNT");
                                // PAGECOUNT is DBNull only when CreateThumbnailNew leaves the
                                // count without a value.
                                if (!TotalPageCount.HasValue) ProcParam.Add(DBNull.Value);
                                else ProcParam.Add(TotalPageCount);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Int);
                                ProcParamSize.Add(4);

                                ProcName.Add("OCRFLAG");
                                // PDFs get the OCR.Import flag and every other extension gets
                                // OCR.OtherThanPDF; the extension is upper-cased, so .pdf matches
                                // too.
                                if (System.IO.Path.GetExtension(dtUserSelection.Rows[j]["NAME"].ToString()).ToUpper() == ".PDF")
                                    ProcParam.Add(OCR.Import);
                                else
                                    ProcParam.Add(OCR.OtherThanPDF);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.SmallInt);
                                ProcParamSize.Add(2);

                                ProcName.Add("SECTIONID");

                                ProcParam.Add(dtUserSelection.Rows[j]["SECTIONID"].ToString());

                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("SEID");
                                ProcParam.Add(dtDestFolder.Rows[0]["SECURITYID"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("ATID");
                                // The audit id comes from the destination folder when its
                                // AUDITINHERIT is true; otherwise the fixed id below is sent.
                                if (Convert.ToBoolean(dtDestFolder.Rows[0]["AUDITINHERIT"]))
                                    ProcParam.Add(dtDestFolder.Rows[0]["AUDITID"].ToString());
                                else
                                    ProcParam.Add("AT00000001");
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("USERPROFILEDECISION");
                                ProcParam.Add("1");
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("PROFILEID");
                                ProcParam.Add(dtUserSelection.Rows[j]["PROFILEID"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(6);

                                ProcName.Add("PROPERTYIDS");
                                ProcParam.Add(dtUserSelection.Rows[j]["PROPERTYIDS"]);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(1000);

                                ProcName.Add("PROPERTYVALS");
                                ProcParam.Add(dtUserSelection.Rows[j]["PROPERTYVALS"]);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(dtUserSelection.Rows[j]["PROPERTYVALS"].ToString().Length);

                                ProcName.Add("CREATEDDATE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.DateTime);
                                ProcParamSize.Add(8);

                                ProcName.Add("MODIFIEDDATE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.DateTime);
                                ProcParamSize.Add(8);

                                ProcName.Add("ACCESSEDDATE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.DateTime);
                                ProcParamSize.Add(8);

                                // FILEID carries the destination id DID and is the only parameter
                                // with type code 3; every other parameter uses 1.
                                ProcName.Add("FILEID");
                                ProcParam.Add(dtUserSelection.Rows[j]["DID"].ToString());
                                ProcParamType.Add(3);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);
                                byte[] blb = null;
                                // The whole file is read into memory from FILEPATH; its byte count
                                // becomes both the DOCUMENT size and the FSIZE value, or 0 when no
                                // bytes come back.
                                blb = Common.GetBytesFromFile(dtUserSelection.Rows[j]["FILEPATH"].ToString());

                                ProcName.Add("DOCUMENT");
                                ProcParam.Add(blb);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarBinary);
                                long FSize = 0;

                                if (blb != null)
                                    FSize = blb.Length;
                                else
                                    FSize = 0;

                                ProcParamSize.Add(FSize);

                                ProcName.Add("FSIZE");
                                ProcParam.Add(FSize);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Float);
                                ProcParamSize.Add(8);

                                ProcName.Add("DOCUMENTTYPE");
                                ProcParam.Add("0");
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(1);


                                ProcName.Add("BASEDATE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.DateTime);
                                ProcParamSize.Add(8);

                                ProcName.Add("DISPOSITIONDATE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.DateTime);
                                ProcParamSize.Add(8);

                                ProcName.Add("SERIESID");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("CUSTFIELDIDS");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(1000);

                                ProcName.Add("CUSTFIElDVALUES");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(1000);

                                ProcName.Add("HOLDTYPE");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.VarChar);
                                ProcParamSize.Add(0);

                                ProcName.Add("HOLDREASON");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.NVarChar);
                                ProcParamSize.Add(0);

                                ProcName.Add("VOLUME");
                                ProcParam.Add(DBNull.Value);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Float);
                                ProcParamSize.Add(0);

                                // FLAGID and WFID are sent as DBNull when the row's text is empty,
                                // otherwise as that text.
                                ProcName.Add("FLAGID");
                                if (dtUserSelection.Rows[j]["FLAGID"].ToString() == "" || dtUserSelection.Rows[j]["FLAGID"].ToString() == null) ProcParam.Add(DBNull.Value);
                                else ProcParam.Add(dtUserSelection.Rows[j]["FLAGID"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Int);
                                ProcParamSize.Add(4);

                                ProcName.Add("WFID");
                                if (dtUserSelection.Rows[j]["WFID"].ToString() == "" || dtUserSelection.Rows[j]["WFID"].ToString() == null) ProcParam.Add(DBNull.Value);
                                else ProcParam.Add(dtUserSelection.Rows[j]["WFID"].ToString());
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Char);
                                ProcParamSize.Add(10);

                                ProcName.Add("HASHCODEB");
                                string fileExtn = System.IO.Path.GetExtension(System.IO.Path.GetExtension(dtUserSelection.Rows[j]["NAME"].ToString())).ToUpper();
                                // For .MSG and .EML files the hash is computed from the message ID
                                // taken from the bytes, so the same message gives the same hash
                                // even when the file bytes differ. Every other file is hashed over
                                // its content. The extension is upper-cased first, so any case
                                // matches.
                                if (fileExtn == ".MSG" || fileExtn == ".EML")
                                {
                                    string msgid = Common.GetMsgId(blb, fileExtn);
                                    blb = ModMain.GetHash(ref msgid);
                                }
                                else
                                {
                                    // Reassigning blb changes only the local variable; the
                                    // DOCUMENT entry added earlier still refers to the file bytes,
                                    // while HASHCODEB receives the hash.
                                    blb = ModMain.GetHash(ref blb);
                                }

                                ProcParam.Add(blb);
                                ProcParamType.Add(1);
                                ProcParamDBType.Add(SqlDbType.Binary);
                                ProcParamSize.Add(8);

                                // One NEWFILE call per file; this overload also passes each
                                // parameter's type code, SQL type and size.
                                DBOperation.storeProcedureNonQuery("NEWFILE", ProcName, ProcParam, ProcParamType, ref Verror, ProcParamDBType, ProcParamSize);

                                ProcName.Clear();
                                ProcParam.Clear();
                                ProcParamType.Clear();
                                Verror.Clear();
                                ProcParamDBType.Clear();
                                ProcParamSize.Clear();

                                // The uploaded file is deleted only after NEWFILE returns; if any
                                // step above throws, the catch records the failure and the file at
                                // FILEPATH stays.
                                if (System.IO.File.Exists(dtUserSelection.Rows[j]["FILEPATH"].ToString()))
                                {
                                    System.IO.File.Delete(dtUserSelection.Rows[j]["FILEPATH"].ToString());
                                }

                            }
                        }
                        else
                        {
                            // Copy or move calls CUTCOPYPASTE with eight names and values matched
                            // by position and no type or size lists: source SID, the OPERATION
                            // value, the destination, the user, DUPLICATE 1, the choice code as
                            // USERDECISION, the note, and the clashing destination item DID.
                            ProcName.Add("FFID");
                            ProcName.Add("OPERATION");
                            ProcName.Add("DESTID");
                            ProcName.Add("UID");
                            ProcName.Add("DUPLICATE");
                            ProcName.Add("USERDECISION");
                            ProcName.Add("VERSIONNOTE");
                            ProcName.Add("DUPLICATEFID");

                            ProcParam.Add(dtUserSelection.Rows[j]["SID"].ToString());
                            ProcParam.Add(Operation);
                            ProcParam.Add(destfolder);
                            ProcParam.Add(clsAppSetting.ApplicationSetting.UserID);
                            ProcParam.Add(1);
                            ProcParam.Add(dtUserSelection.Rows[j]["VERSIONTICK"].ToString());
                            ProcParam.Add(dtUserSelection.Rows[j]["VERSIONNOTES"].ToString());
                            ProcParam.Add(dtUserSelection.Rows[j]["DID"].ToString());
                            DBOperation.storeProcedureNonQuery("CUTCOPYPASTE", ProcName, ProcParam);

                        }
                    }
                    catch (Exception ex)
                    {
                        // An import failure records ID FL, the file name, its upload path and the
                        // exception message.
                        if (Operation == "UPLOAD")
                        {
                            dr = dtFailed.NewRow();
                            dr["ID"] = "FL";
                            dr["NAME"] = dtUserSelection.Rows[j]["NAME"].ToString();
                            dr["PATH"] = dtUserSelection.Rows[j]["FILEPATH"].ToString();
                            dr["DISCRIPTION"] = ex.Message;
                            dtFailed.Rows.Add(dr);
                        }
                        else
                        {
                            // A message with backticks reports several items, each piece before a
                            // backtick being description#id. For example "msgA#id1`msgB#id2`"
                            // splits into three parts; the loop skips the last, empty part and
                            // adds two rows, id1 with msgA and id2 with msgB.
                            if (ex.Message.Contains('`'))
                            {
                                string[] errorfolder = ex.Message.Split('`');
                                for (int cnt = 0; cnt < errorfolder.Length - 1; cnt++)
                                {
                                    dr = dtFailed.NewRow();
                                    dr["ID"] = errorfolder[cnt].Split('#')[1];

                                    string[] allpath = Common.GetPath(dr["ID"].ToString(), "N").Split('>');
                                    dr["NAME"] = System.IO.Path.GetFileName(allpath[1]);
                                    dr["PATH"] = allpath[1];
                                    dr["DISCRIPTION"] = errorfolder[cnt].Split('#')[0];
                                    dtFailed.Rows.Add(dr);
                                }
                            }
                            else
                            {
                                // Any other copy or move error is recorded against the source item
                                // SID with the exception message.
                                dr = dtFailed.NewRow();
                                dr["ID"] = dtUserSelection.Rows[j]["SID"].ToString();

                                string[] allpath = Common.GetPath(dr["ID"].ToString(), "N").Split('>');
                                dr["NAME"] = System.IO.Path.GetFileName(allpath[1]);
                                dr["PATH"] = allpath[1];
                                dr["DISCRIPTION"] = ex.Message;
                                dtFailed.Rows.Add(dr);
                            }
                        }
                    }
                }
                // The connection is closed once for the whole batch; the outer catch also closes
                // it when something outside the per-row try fails.
                DBOperation.closeConnection();
                // Any failure row, including rows already in the session table before this run,
                // keeps the clash tables in session and asks the client to show the failure list;
                // otherwise both clash keys are cleared.
                if (dtFailed.Rows.Count > 0)
                {
                    Session["DTFAILEDRESULT"] = null;
                    Session["DTFAILEDRESULT"] = dtFailed;
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ShowErrorList(true);", true);

                }
                else
                {

                    Session["DTDUPFILEFOLDER"] = null;
                    Session["DTDIMPORTFILEFOLDER"] = null;
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ShowErrorList(false);", true);

                }

            }
            catch (Exception ex)
            {
                if (DBOperation != null)
                    DBOperation.closeConnection();
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Cancelling discards the clash, import and failure tables from session and hides the
        /// parent window.
        /// </summary>
        protected void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                Session["DTFAILEDRESULT"] = null;
                Session["DTDUPFILEFOLDER"] = null;
                Session["DTDIMPORTFILEFOLDER"] = null;
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.OverwriteWndow.Hide();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Copies each DISCRIPTION cell's text into its title attribute, so the whole failure
        /// message shows as a browser tooltip when the cell is hovered.
        /// </summary>
        protected void gvFileList_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                if (e.DataColumn.FieldName == "DISCRIPTION")
                {
                    e.Cell.Attributes["title"] = e.GetValue("DISCRIPTION").ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

    }

}
