/*
 * Lets a user create a retention record in a folder, or change or clear the retention settings of
 * one or several files and folders, and works out a disposition date from the chosen record
 * series. On the first request Page_Load picks new-record or display mode from the CallFromRecord
 * query value and fills the series and hold-type combos. It also copies IDs, names and the
 * single/multiple flag into ViewState, since instance fields start empty on every request.
 * Postbacks are routed by the event argument to validation and saving, series change, date
 * calculation or removal; saves and removals call stored procedures inside transactions on objDB.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Configuration;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.BarCode;
using System.Data;
using System.IO;
using System.Text;
using DevExpress.Web;
using DevExpress.Data;
using DevExpress.XtraEditors;
using DevExpress.XtraReports.UI;
using System.Net.Mail;
using System.Web.Security;
using System.Data.SqlClient;
using System.DirectoryServices;
using System.Configuration;


namespace EvlaVia
{
    public partial class RTNNewRecord : System.Web.UI.Page
    {
        /// <summary>
        /// Helper for custom-field grids and hold types; FillCustomFields, FillHoldType,
        /// ValidateCustomFields and both save methods go through it.
        /// </summary>
        private ClsRetention ClsRTN = new ClsRetention();
        /// <summary>
        /// A new database wrapper is built for each request from Common.GetConnStr(). The save and
        /// remove methods open transactions on it and close its connection in their finally blocks.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
        /// <summary>
        /// Only DisplayRecordsWithAutoSeries uses these two fields; every other method declares
        /// local ArrayLists with the same names, which hide them.
        /// </summary>
        ArrayList arrValue = new ArrayList();
        ArrayList arrParam = new ArrayList();
        /// <summary>
        /// Filled by FillRecordSeries on the first request. The field is empty again on every
        /// postback, so ChangeRecordSeries filters the copy kept in ViewState["dtFillRecordSeries"]
        /// instead.
        /// </summary>
        DataTable dtFillRecordSeries = new DataTable();
        private string FolderID;
        private DataTable dtRecSeries;
        private DataTable dtrecords;
        private string RecordID;
        /// <summary>
        /// Holds the second table returned for the custom fields. FillCustomFields sets it just
        /// before DataBind so that GrdCustomFields_RowDataBound can pass it to each row it builds;
        /// on a postback without a FillCustomFields call it stays an empty table.
        /// </summary>
        DataTable curCustomFieldsValues = new DataTable();
        /// <summary>
        /// Fixed en-US culture used when upper-casing the CFREQUIRED flag in ValidateCustomFields,
        /// so the "TRUE" comparison does not depend on the thread culture set in InitializeCulture.
        /// </summary>
        public System.Globalization.CultureInfo cl = new System.Globalization.CultureInfo("en-US", true);
        private string fileIds;
        private string fileNames;
        private string fileDesc; 
        /// <summary>
        /// Values of the CallFromRecord query parameter. Page_Load branches only on NewRecord (1)
        /// and Displayrecord (2).
        /// </summary>
        enum CallFrom
        {
            NewRecord =1,
            Displayrecord=2,
            SearchRecord=3
        };
        /// <summary>
        /// Set only on the first request and not kept between postbacks; later requests read
        /// ViewState["CallFrom"] instead.
        /// </summary>
        private CallFrom clfrm;
        private string assignedProfile = "";
        /// <summary>
        /// Local copy of the mode flag: "S" for one file, "M" for several IDs or a folder.
        /// SaveEditRecord reads ViewState["isMultipleRecords"], not this field.
        /// </summary>
        private string isMultipleRecords = "";
        /// <summary>
        /// Placeholder shown in the ID, name and description boxes when several records are edited
        /// at once, since no single value fits them all.
        /// </summary>
        string multiple = "Multiple";
        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before the controls are built, so date parsing and ToShortDateString on this page follow
        /// that setting. The false argument ignores user overrides of the culture settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new
            System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);

            System.Threading.Thread.CurrentThread.CurrentUICulture = new
            System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Page Load
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Any exception in any branch is logged and shown by the catch below, and the finally
            // hides the client's processing window.
            try
            {
                // Runs before any branch, so the first load and every postback pass the login
                // check first.
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // Convert.ToInt16 of a missing parameter gives 0, which matches neither
                    // handled mode. In that case the combos are filled but no mode branch runs and
                    // ViewState["CallFrom"] stays unset.
                    clfrm =(CallFrom) Convert.ToInt16(Request["CallFromRecord"]);
                    // Both combos are bound before the mode branches, so the values that
                    // Displaytecord and DisplayRecordsWithAutoSeries later assign refer to lists
                    // that are already filled.
                    FillRecordSeries();
                    FillHoldType();


                    // New-record mode. FDID is kept in the hidden field, which SaveNewRecord reads
                    // as FID, and in ViewState for the duplicate-name check. ViewState["RecordID"]
                    // is left unset, and that later makes the save branch call SaveNewRecord.
                    if (clfrm == CallFrom.NewRecord)
                    {
                        // Getting selected folderID.
                        FolderID = Request["FDID"];

                        //Folder Path
                        cmdSaveToRecord.Text = Request["PATH"];
                        HdnFolderID.Set("FDID", FolderID);
                        ViewState["FolderID"] = FolderID;

                        //Fill Custom FIelds by Folder ID
                        FillCustomFields(FolderID);

                        //creating a new record
                        ViewState["CallFrom"] = 1;
                        // The folder picker is locked, so the target folder stays the one passed
                        // in FDID.
                        cmdSaveToRecord.Enabled = false;
                        lblRecordTypeValue.Text = Resources.messages.RT53.ToString();
                        // "S" marks single-record mode. The sub-folder option and both remove
                        // buttons are hidden because nothing is saved yet to apply them to.
                        ViewState["isMultipleRecords"] = "S";
                        rbnApplySubFileFolders.ClientVisible = false;

                        //Set visibilty for Remove all and Remove when new record is created...
                        cmdRemove.ClientVisible = false;
                        cmdRemoveAll.ClientVisible = false;
                    }
                    else if (clfrm == CallFrom.Displayrecord)
                    {
                        // Display mode. RCID holds one file or folder ID, or several IDs separated
                        // by ♠.
                        RecordID = Request["RCID"];

                        //Editing a record
                        ViewState["CallFrom"] = 2;
                        // FILEIDS keeps the raw RCID apart from RecordID; SaveEditRecord uses
                        // FILEIDS, FILENAMES and FILEDESCS in multiple mode. DT is split on ♠ in
                        // RemoveAllRetentions alongside RCID, so its entries must line up index by
                        // index with the IDs.
                        ViewState["FILEIDS"] = Request["RCID"];
                        ViewState["FILENAMES"] = Request["FN"];
                        ViewState["FILEDESCS"] = Request["FDS"];
                        ViewState["DOCTYPES"] = Request["DT"];

                        #region Set RemoveAllRetention Visibility

                        // The apply-to-subfiles-and-folders choice is offered whenever the ID text
                        // contains "FD", the prefix this page treats as a folder.
                        if (RecordID.ToString().Contains("FD"))
                        {
                            rbnApplySubFileFolders.ClientVisible = true;
                        }
                        else
                        {
                            rbnApplySubFileFolders.ClientVisible = false;
                        }
                        #endregion

                        // Multiple mode covers two cases: more than one ID (for example "FL1♠FL2"
                        // splits into 2 parts), or a single ID that starts with "FD". Names and
                        // descriptions are replaced by the placeholder, and the name cannot be
                        // edited.
                        if (RecordID.ToString().Split('♠').ToArray().Length > 1 || RecordID.ToString().StartsWith("FD"))
                        {
                            isMultipleRecords = "M";
                            ViewState["isMultipleRecords"] = "M";
                            ViewState["RecordID"] = RecordID;
                            txtName.Text = multiple;
                            txtRecordID.Text = multiple;
                            txtDesc.Text = multiple;
                            lblRecordTypeValue.Text = Resources.messages.RT52.ToString();
                            txtName.ClientEnabled = false;

                            // In multiple mode the single Remove button is hidden and clearing
                            // goes through Remove All, which loops over every ID. Custom fields
                            // are loaded for the whole ♠-joined ID string.
                            if (RecordID != null)
                            {
                                cmdRemove.ClientVisible = false;
                                cmdRemoveAll.ClientVisible = true;
                                cmdSaveToRecord.ClientEnabled = false;
                                FillCustomFields(ViewState["RecordID"].ToString());
                            }

                            #region Edit Selected Folder Rules
                            // When the caller passes FDID, the folder ID and path are kept so that
                            // the duplicate-name check on save searches the right folder.
                            if (Request["FDID"] != null)
                            {
                                FolderID = Request["FDID"];
                                cmdSaveToRecord.Text = Request["PATH"];
                                ViewState["FolderID"] = FolderID;
                            }
                            #endregion

                            #region Remove all button Visibility
                            // Remove All stays visible when the DT text contains the character 1
                            // or 2, or when any ID contains "FD"; otherwise it is hidden again.
                            // Contains works character by character here, so "0♠1" matches on its
                            // '1'.
                            if (ViewState["DOCTYPES"].ToString().Contains('1') || ViewState["DOCTYPES"].ToString().Contains('2') || ViewState["FILEIDS"].ToString().Contains("FD"))
                            {
                                cmdRemoveAll.ClientVisible = true;
                            }
                            else
                            {
                                cmdRemoveAll.ClientVisible = false;
                            }
                            #endregion
                        }
                        else
                        {
                            // Single mode. Only "FL"-prefixed IDs are loaded from the database;
                            // other single IDs keep empty fields but still get the folder values
                            // below.
                            isMultipleRecords = "S";
                            ViewState["isMultipleRecords"] = "S";
                            ViewState["RecordID"] = RecordID;
                            cmdRemoveAll.ClientVisible = false;
                            txtName.ClientEnabled = false;
                            if (RecordID != null && RecordID.ToString().StartsWith("FL"))
                            {
                                Displaytecord();
                                // Looks up the record's series and container profile. Apostrophes
                                // in the ID are doubled so the ID stays inside the SQL string
                                // literal. If the join returns no row, nothing below changes.
                                DataTable misCount = objDB.cmdDataTable("SELECT RS.SERIESDEPENDSON, C.PROFID FROM RTNRECORDS R INNER JOIN CONTAINER C ON C.FILEID = R.FILEID INNER JOIN RTNRECORDSERIES RS ON RS.SERIESID = R.SERIESID WHERE R.FILEID ='" + RecordID.Replace("'", "''") + "'");
                                if (misCount.Rows.Count > 0)
                                {
                                    // When the series has SERIESDEPENDSON "1", the auto-series
                                    // details are shown for this file and profile, and the series
                                    // combo is locked.
                                    if (misCount.Rows[0]["SERIESDEPENDSON"].ToString() == "1")
                                    {
                                        DisplayRecordsWithAutoSeries(RecordID, misCount.Rows[0]["PROFID"].ToString());
                                        cmbRecordSeries.ClientEnabled = false; 
                                    }
                                }
                            }

                            #region Edit Selected Folder Rules
                            // Same as in multiple mode: if FDID is passed, the folder ID and path
                            // are kept for the duplicate-name check. This runs after
                            // Displaytecord, so PATH replaces the FOLDERID text that Displaytecord
                            // put on the picker.
                            if (Request["FDID"] != null)
                            {
                                FolderID = Request["FDID"];
                                cmdSaveToRecord.Text = Request["PATH"];
                                ViewState["FolderID"] = FolderID;
                            }
                            #endregion
                        }
                    }
                }
                else if ((Request[postEventArgumentID]) == "ValidateCustomFields")
                {
                    //Validate Custom fields
                    string strOut = ValidateCustomFields();

                    // An empty string means every required field has a value. Otherwise nothing is
                    // saved and the client shows the list of messages.
                    if (strOut != "")
                    {
                        // The message holds literal backslash-n pairs. They are turned into real
                        // line breaks first, and JavaScriptStringEncode then writes those breaks
                        // as \n escapes that are valid inside the single-quoted JavaScript
                        // argument.
                        string strFunction = string.Format("RequireFieldMsg('{0}')", HttpUtility.JavaScriptStringEncode(strOut.Replace(@"\n", "\n")));
                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", strFunction, true);
                    }
                    else
                    {
                        #region Check Duplicate Record Name Before Save

                        //IF NEW RECORD ELSE EDIT
                        if (Convert.ToInt16(ViewState["CallFrom"]) == 1)
                        {
                            objDB.OpenConnection();
                            // Any scalar result other than "-1" is treated as an existing,
                            // undeleted file with the same name in the same folder, so the save
                            // stops with a message. Names are compared case-insensitively through
                            // UPPER in SQL and ToUpper on the typed text.
                            if (objDB.cmdExecuteScalar(string.Format("SELECT FILENAME FROM CONTAINER WHERE UPPER(FILENAME) = '{0}' AND FOLDERID= '{1}' AND FILEDELETEFLAG <> 'Y'", txtName.Text.ToUpper().Trim().Replace("'", "''"), Convert.ToString(ViewState["FolderID"]).Replace("'", "''")), false).ToString() != "-1")
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format("{0} '{1}' {2}", Common.GetMessage("RT44"), txtName.Text.Trim(), Common.GetMessage("RT38")));
                                return;
                            }
                        }
                        else if (Convert.ToInt16(ViewState["CallFrom"]) == 2)
                        {
                            // Edit mode runs the same check but excludes the record's own FILEID,
                            // so saving a record under its current name is not reported as a
                            // duplicate.
                            if (objDB.cmdExecuteScalar(string.Format("SELECT FILENAME FROM CONTAINER WHERE UPPER(FILENAME) = '{0}' AND FOLDERID= '{1}' AND FILEDELETEFLAG <> 'Y' AND FILEID<> '{2}'", txtName.Text.ToUpper().Trim().Replace("'", "''"), Convert.ToString(ViewState["FolderID"]).Replace("'", "''"), Convert.ToString(ViewState["RecordID"]).Replace("'", "''")), false).ToString() != "-1")
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format("{0} '{1}' {2}", Common.GetMessage("RT44"), txtName.Text.Trim(), Common.GetMessage("RT38")));
                                return;
                            }
                        }
                        #endregion
                        // The folder ID stored in ViewState on the first load. Only the new-record
                        // path receives it; SaveEditRecord takes its IDs from the text box or the
                        // ViewState lists.
                        string strFolderId = (string)ViewState["FolderID"];
                        // Call Save Method.
                        if (ViewState["RecordID"] != null)
                        {
                            // ViewState["RecordID"] is set only in display mode, so this choice
                            // follows the mode picked on the first load.
                            SaveEditRecord();
                        }
                        else
                        {
                            SaveNewRecord(strFolderId);
                        }
                        // Asks the parent window to refresh its folder view. The save methods show
                        // their own errors, so this call runs even after a failed save.
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.update_folder();", true);
                    }
                }
                else if ((Request[postEventArgumentID]) == "CalculateDisposeDate")
                {
                    //Method Call to select selected Record series rule from available rules.
                    ChangeRecordSeries();
                    //Method Call to calucalte record dispose date.
                    DisposedDateCalculation();
                }
                else if ((Request[postEventArgumentID]) == "ChangeRecordSeries")
                {
                    //Method Call to select selected Record series rule from available rules.
                    ChangeRecordSeries();
                }
                else if (Request[postEventArgumentID] == "RemoveRetention")
                {
                    // A file under a workflow process is not cleared: the user gets message W6 and
                    // nothing is removed.
                    if (Common.IsFileUnderWorkflowProcess(ViewState["RecordID"].ToString()))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6);
                        return;
                    }
                    // Single removal sends the whole ViewState record ID in one procedure call.
                    RemoveRetentionFile();
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.update_folder();", true);
                }
                else if (Request[postEventArgumentID] == "RemoveAllRetention")
                {
                    // Each ♠-separated ID is removed in its own transaction before the parent view
                    // is refreshed.
                    RemoveAllRetentions();
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.update_folder();", true);
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs after every request, including failed ones, so the client's processing
                // window is always hidden.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }
        /// <summary>
        /// Remove All Retention
        /// </summary>
        private void RemoveAllRetentions()
        {
            try
            {
                // IDs and document types are split in parallel so that index i of each refers to
                // the same item. For example, "FD01♠FL02" with types "0♠1" gives the pairs (FD01,
                // 0) and (FL02, 1).
                string[] strFileIds = ViewState["RecordID"].ToString().Split('♠');
                string[] strDocTypes = ViewState["DOCTYPES"].ToString().Split('♠');
                for (int i = 0; i < strFileIds.Length; i++)
                {
                    ArrayList arrValue = new ArrayList();
                    ArrayList arrParam = new ArrayList();
                    arrParam.Add("APPLYTOSUBFILESANDFOLDERS");
                    arrValue.Add(rbnApplySubFileFolders.SelectedIndex);
                    arrParam.Add("DOCUMENTTYPE");
                    // Folder IDs send an empty document type; files send their own entry from DT.
                    if (strFileIds[i].ToString().StartsWith("FD"))
                    {
                        arrValue.Add("");
                    }
                    else
                    {
                        arrValue.Add(strDocTypes[i].ToString());
                    }
                    arrParam.Add("FID"); arrValue.Add(strFileIds[i].ToString());
                    arrParam.Add("USERID"); arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                    // Each item has its own transaction. A failure rolls back and shows only that
                    // item, and the loop goes on with the next ID; the connection is closed once,
                    // after the loop.
                    try
                    {
                        objDB.BeginTran();
                        objDB.storeProcedureNonQuery("RTNREMOVERECORD", arrParam, arrValue);
                        objDB.CommitTran();
                    }
                    catch (Exception ex)
                    {
                        objDB.RollbackTran();
                        Common.Error_Display(ex);
                    }
                    arrParam.Clear();
                    arrValue.Clear();
                }
            }
            catch (Exception ex) { Common.Error_Display(ex); }
            finally { objDB.closeConnection(); }
        }

        /// <summary>
        /// Shows the automatic-series details for one file: the RTN_AUTOSERIESINFO row fills the
        /// series combo and description, and a label replaces the base-date editor. An empty result
        /// throws on Rows[0], and the catch logs and shows it.
        /// </summary>
        private void DisplayRecordsWithAutoSeries(string strRecordId,string ProfileID)
        {
            try
            {
                DataTable dtAutoSeriesInfo = null;
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FILEID");arrValue.Add(strRecordId);
                dtAutoSeriesInfo = objDB.storeProcedureDataTable("RTN_AUTOSERIESINFO", arrParam, arrValue);
                // Nothing changes unless the first row's DEPENDON is "1".
                if (dtAutoSeriesInfo.Rows[0]["DEPENDON"].ToString() == "1")
                { 
                    cmbRecordSeries.Value = dtAutoSeriesInfo.Rows[0]["SERIESID"].ToString();
                    cmbRecordSeries.Text = dtAutoSeriesInfo.Rows[0]["TITLE"].ToString();
                    cmbRecordSeries.NullText = "";
                    txtSeriesDesc.Text = dtAutoSeriesInfo.Rows[0]["SERIESDESC"].ToString();
                    // Hides the date editor and shows the label, so the base date read from the
                    // procedure result is displayed but cannot be edited.
                    dtBaseDate.Visible = false;
                    lblAutoBaseDateValue.Visible = true;
                    // For DEPENDONTYPE "0" or "1" the label ends up showing the BASEDATE column;
                    // any other value leaves the label text unchanged.
                    if (dtAutoSeriesInfo.Rows[0]["DEPENDONTYPE"].ToString() == "0")
                    {
                        lblAutoBaseDateValue.Text = dtAutoSeriesInfo.Rows[0]["PROPERTYNAME"].ToString();
                        lblAutoBaseDateValue.Text = dtAutoSeriesInfo.Rows[0]["BASEDATE"].ToString();
                    }
                    else if (dtAutoSeriesInfo.Rows[0]["DEPENDONTYPE"].ToString() == "1")
                    {
                        lblAutoBaseDateValue.Text = dtAutoSeriesInfo.Rows[0]["PROPERTYNAME"].ToString();
                        lblAutoBaseDateValue.Text = dtAutoSeriesInfo.Rows[0]["BASEDATE"].ToString();
                    }
                }
            }
            catch(Exception ex) { Common.WriteLog(ex.ToString());Common.Error_Display(ex); }
        }

        /// <summary>
        /// To Validate CustomFields
        /// </summary>
        /// <returns></returns>
        protected string ValidateCustomFields()
        {
            string errMessage = "";
            // ViewState["CustomFields"] holds the field definitions; GetCustomFieldsGridValues
            // fills in what the user typed in the grid before the check runs.
            DataTable grdload = (DataTable)ViewState["CustomFields"];
            grdload = ClsRTN.GetCustomFieldsGridValues(GrdCustomFields, grdload);
            for (int i = 0; i < grdload.Rows.Count; i++)
            {
                // A row fails when CFREQUIRED upper-cases to "TRUE" and CUSTFIELDVALUE is an empty
                // string.
                if (grdload.Rows[i]["CFREQUIRED"].ToString().ToUpper(cl) == "TRUE" && grdload.Rows[i]["CUSTFIELDVALUE"].ToString() == "")
                {
                    // Each failure appends a line such as "Due Date value required." followed by a
                    // literal backslash-n, which Page_Load converts to a real line break.
                    errMessage += string.Format("{0} value required." + @"\n", grdload.Rows[i]["CFNAME"].ToString());
                }
            }
            return errMessage;
        }

        /// <summary>
        /// To fill Custom Fields By Folder ID
        /// </summary>
        /// <param name="FolderID"></param>
        private void FillCustomFields(string FolderID)
        {
            try
            {
                DataTable status = new DataTable();
                // ClsRTN.CustomFields returns two tables: the first is the field list that is
                // bound to the grid and kept for validation and saving, and the second holds the
                // current values. The argument is a folder ID for new records, or a record ID or
                // ♠-joined IDs when editing.
                DataTable[] dt = ClsRTN.CustomFields(FolderID);
                // Must be set before DataBind, because GrdCustomFields_RowDataBound reads it for
                // each row during binding.
                curCustomFieldsValues = dt[1];
                GrdCustomFields.DataSource = dt[0];
                // Stored in ViewState so that ValidateCustomFields and both save methods can read
                // the grid back on later postbacks.
                ViewState["CustomFields"] = dt[0];
                GrdCustomFields.DataBind();
                status.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Errors while loading hold types are shown rather than thrown, so the page still renders
        /// without them.
        /// </summary>
        private void FillHoldType()
        {
            try
            {
                DataTable newTable = new DataTable();
                newTable = ClsRTN.FillHoldType();
                newTable.TableName = "HOLDTYPE";
                // HOLDTYPEID becomes the value saved as HOLDTYPE, and HOLDTYPENAME is the text the
                // user sees.
                cmbHoldType.DataSource = newTable;
                cmbHoldType.ValueField = "HOLDTYPEID";
                cmbHoldType.TextField = "HOLDTYPENAME";
                cmbHoldType.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// To Filll Record Series List
        /// </summary>
        private void FillRecordSeries()
        {
            try
            {
                ArrayList arrValue = new ArrayList();
                ArrayList arrParam = new ArrayList();
                // RTNGETRECORDSERIES is called with SERIESID -1; the result supplies the combo's
                // SERIESID values and SERIESTITLE text.
                arrParam.Add("SERIESID");
                arrValue.Add(-1);
                objDB.OpenConnection();
                dtFillRecordSeries = objDB.storeProcedureDataTable("RTNGETRECORDSERIES", arrParam, arrValue);
                arrParam.Clear();
                arrValue.Clear();
                // Cached in ViewState so that ChangeRecordSeries can read the chosen series'
                // description, duration and labels without another database call.
                ViewState["dtFillRecordSeries"] = dtFillRecordSeries;
                dtFillRecordSeries.TableName = "RECORDSERIES";
                cmbRecordSeries.DataSource = dtFillRecordSeries;
                cmbRecordSeries.ValueField = "SERIESID";
                cmbRecordSeries.TextField = "SERIESTITLE";
                cmbRecordSeries.DataBind();
                cmbRecordSeries.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// To SaveNew Record
        /// </summary>
        /// <param name="strFolderID"></param>
        public void SaveNewRecord(string strFolderID)
        {
            // Six parallel lists describe each procedure parameter: its name, value, a direction
            // code, SQL type and size. Every parameter adds exactly one entry to each list, so the
            // Nth entries belong together; adding to one list only would shift every later
            // parameter.
            ArrayList arrValue = new ArrayList();
            ArrayList arrParam = new ArrayList();
            ArrayList arrVal = new ArrayList();
            ArrayList arrOutValue = new ArrayList();
            ArrayList dbtypes = new ArrayList();
            ArrayList dbvalsize = new ArrayList();
            try
            {
                string strUserId = clsAppSetting.ApplicationSetting.UserID;

                arrParam.Add("OPERATION"); arrValue.Add("IMPORT");
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(10);

                arrParam.Add("FILE_STATUS"); arrValue.Add("NEWFILE");
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(10);

                arrParam.Add("SRCFLID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(15);

                // FID comes from the hidden field set on the first load, not from ViewState.
                arrParam.Add("FID"); arrValue.Add(HdnFolderID.Get("FDID"));
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("FNAME"); arrValue.Add(txtName.Text.Trim());
                // NVarChar sizes follow the trimmed text; for example, the name "Budget" is sent
                // with size 6.
                arrVal.Add(1); dbtypes.Add(SqlDbType.NVarChar); dbvalsize.Add(txtName.Text.Trim().Length);

                arrParam.Add("FDESC"); arrValue.Add(txtDesc.Text.Trim());
                arrVal.Add(1); dbtypes.Add(SqlDbType.NVarChar); dbvalsize.Add(txtDesc.Text.Trim().Length);

                arrParam.Add("FSIZE"); arrValue.Add(0);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Float); dbvalsize.Add(8);

                arrParam.Add("UID"); arrValue.Add(strUserId);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(6);

                arrParam.Add("VERNOTE"); arrValue.Add("");
                arrVal.Add(1); dbtypes.Add(SqlDbType.NVarChar); dbvalsize.Add(255);

                arrParam.Add("THUMBNAIL"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarBinary); dbvalsize.Add(0);

                arrParam.Add("NOTES"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.NVarChar); dbvalsize.Add(0);

                arrParam.Add("LINKTO"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("PAGECOUNT"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Int); dbvalsize.Add(4);

                arrParam.Add("OCRFLAG"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.SmallInt); dbvalsize.Add(2);

                arrParam.Add("SECTIONID"); arrValue.Add("");
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("SEID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("ATID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("USERPROFILEDECISION"); arrValue.Add(1);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                arrParam.Add("PROFILEID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(6);

                arrParam.Add("PROPERTYIDS"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(1000);

                arrParam.Add("PROPERTYVALS"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.NVarChar); dbvalsize.Add(1000);

                arrParam.Add("CREATEDDATE"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.DateTime); dbvalsize.Add(8);

                arrParam.Add("MODIFIEDDATE"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.DateTime); dbvalsize.Add(8);

                arrParam.Add("ACCESSEDDATE"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.DateTime); dbvalsize.Add(8);

                // FILEID is the only parameter with direction code 3; after the call its value is
                // read back from arrOutValue[0].
                arrParam.Add("FILEID"); arrValue.Add(DBNull.Value);
                arrVal.Add(3); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                // The record is saved with no document body: DOCUMENT is a zero-length byte array,
                // and FSIZE above is 0.
                byte[] bcon = new byte[0];
                bcon = System.Text.Encoding.ASCII.GetBytes("");
                arrParam.Add("DOCUMENT"); arrValue.Add(bcon);
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarBinary); dbvalsize.Add(0);

                arrParam.Add("DOCUMENTTYPE"); arrValue.Add(1);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(1);

                arrParam.Add("BASEDATE");
                // An empty base date or empty disposition text sends DBNull. Otherwise the
                // disposition date is passed as the text box string under a DateTime type.
                if (dtBaseDate.Value == null)
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(dtBaseDate.Value);
                }
                arrVal.Add(1); dbtypes.Add(SqlDbType.DateTime); dbvalsize.Add(8);

                arrParam.Add("DISPOSITIONDATE");

                if (txtDispDate.Text == "")
                {
                    arrValue.Add(DBNull.Value);

                }
                else
                {

                    arrValue.Add(txtDispDate.Text);
                }
                arrVal.Add(1); dbtypes.Add(SqlDbType.DateTime); dbvalsize.Add(8);


                arrParam.Add("SERIESID");
                arrValue.Add(cmbRecordSeries.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);


                // Both names are added together, then their values and sizes inside the branches,
                // then their codes and types after the branches. This keeps the two parameters
                // aligned in every list whichever branch runs.
                arrParam.Add("CUSTFIELDIDS");
                arrParam.Add("CUSTFIElDVALUES");

                if (ViewState["CustomFields"] != null)
                {
                    DataTable dt2 = (DataTable)ViewState["CustomFields"];
                    dt2 = ClsRTN.GetCustomFieldsGridValues(GrdCustomFields, dt2);
                    if (dt2.Rows.Count > 0)
                    {
                        string strAssetIDs = string.Empty;
                        foreach (DataRow dRow in dt2.Rows)
                        {
                            // IDs are joined with a trailing comma, so fields 7 and 9 give "7,9,";
                            // the size is the string length.
                            strAssetIDs = strAssetIDs + dRow["CUSTFIELDID"].ToString() + ",";
                        }
                        arrValue.Add(strAssetIDs);
                        dbvalsize.Add(strAssetIDs.Length);
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        dbvalsize.Add(0);
                    }

                    // Values are trimmed and joined with ♠, while strCaseChk collects the same
                    // number of bare separators. Equal strings mean every value was blank; for
                    // example, two empty values give "♠♠" on both sides, and DBNull is sent
                    // instead.
                    if (dt2.Rows.Count > 0)
                    {
                        string strAssetIDs = string.Empty;
                        string strCaseChk = string.Empty;
                        foreach (DataRow dRow in dt2.Rows)
                        {
                            strAssetIDs = strAssetIDs + dRow["CUSTFIELDVALUE"].ToString().Trim() + "♠";
                            strCaseChk = strCaseChk + "♠";
                        }
                        if (strCaseChk == strAssetIDs)
                        {
                            arrValue.Add(DBNull.Value);
                            dbvalsize.Add(0);
                        }
                        else
                        {
                            arrValue.Add(strAssetIDs);
                            dbvalsize.Add(strAssetIDs.Length);
                        }
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        dbvalsize.Add(0);
                    }
                }
                else
                {
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    dbvalsize.Add(0);
                    dbvalsize.Add(0);
                }
                // Direction codes and types for CUSTFIELDIDS and CUSTFIElDVALUES, added once
                // whichever branch ran above.
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.VarChar);
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.NVarChar);

                //Newly Added Holddate and Held
                arrParam.Add("HOLDTYPE");
                if (cmbHoldType.Value == null)
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(cmbHoldType.Value);
                }

                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(10);


                arrParam.Add("HOLDREASON");

                if (txtHoldReason.Text.Trim() == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(txtHoldReason.Text.Trim());
                }

                // HOLDREASON's size is the trimmed length, so a blank reason goes as DBNull with
                // size 0.
                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(txtHoldReason.Text.Trim().Length);


                arrParam.Add("VOLUME");

                if (txtVolume.Text.Trim() == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(txtVolume.Text.Trim());
                }

                // VOLUME is typed Float but passed as the trimmed text, with the text length as
                // its size.
                arrVal.Add(1); dbtypes.Add(SqlDbType.Float); dbvalsize.Add(txtVolume.Text.Trim().Length);



                arrParam.Add("FLAGID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Int); dbvalsize.Add(4);

                
                arrParam.Add("WFID"); arrValue.Add(DBNull.Value);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);


                //// Compute hashcode for the file.

                arrParam.Add("HASHCODEB");
                byte[] hdata = null;
                // The extension of the name decides what is hashed. Names ending in .msg or .eml,
                // in any case, hash the message ID that Common.GetMsgId takes from the document
                // bytes; all other names hash the bytes themselves.
                string extemp = Path.GetExtension(Path.GetExtension(txtName.Text.Trim())).ToUpperInvariant();
                if (extemp == ".MSG" || extemp == ".EML")
                {
                    string strEmlTmp = Common.GetMsgId(bcon, extemp); hdata = GalbeRio.ModMain.GetHash(ref strEmlTmp);
                }
                else
                {
                    hdata = GalbeRio.ModMain.GetHash(ref bcon);
                }
                // The hash is the last parameter, HASHCODEB, sent as Binary with size 8.
                arrValue.Add(hdata);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Binary); dbvalsize.Add(8);

                try
                {
                    // The insert runs in its own transaction. On failure it is rolled back and the
                    // error shown; in either case the connection is closed.
                    objDB.BeginTran();
                    objDB.storeProcedureNonQuery("NEWFILE", arrParam, arrValue, arrVal, ref arrOutValue, dbtypes, dbvalsize);
                    string strFileID = arrOutValue[0].ToString();
                    objDB.CommitTran();
                    arrParam.Clear();
                    arrValue.Clear();
                    arrVal.Clear();
                    arrOutValue.Clear();
                    dbtypes.Clear();
                    dbvalsize.Clear();
                }
                catch (Exception ex)
                {
                    objDB.RollbackTran();
                    Common.Error_Display(ex);
                }
                finally
                {
                    objDB.closeConnection();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        private void SaveEditRecord()
        {
            ArrayList arrValue = new ArrayList();
            ArrayList arrParam = new ArrayList();
            ArrayList arrVal = new ArrayList();
            ArrayList arrOutValue = new ArrayList();
            ArrayList dbtypes = new ArrayList();
            ArrayList dbvalsize = new ArrayList();
            // Sent unchanged as RECORDLOG, with its length (8) as the size.
            string log = "00000000";
            try
            {
                arrParam.Add("DOCUMENTTYPE");
                // The document type follows the record-type label: RT52 text sends "2" and RT53
                // text sends "1", matching how Displaytecord sets the label from DOCUMENTTYPE.
                if(lblRecordTypeValue.Text == Resources.messages.RT52.ToString())
                {
                    arrValue.Add("2");
                }
                else if (lblRecordTypeValue.Text == Resources.messages.RT53.ToString())
                {
                    arrValue.Add("1");
                }               
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.VarChar);
                dbvalsize.Add(1);

                // Single mode sends the text-box values, each with a trailing ♠ (for example
                // "FL0001" becomes "FL0001♠"), and FID uses a fixed size of 11. Multiple mode
                // sends the joined lists from the query string with one more ♠ appended, so both
                // forms end in a separator.
                if (ViewState["isMultipleRecords"].ToString() == "S")
                {
                    arrParam.Add("FID");
                    arrValue.Add(txtRecordID.Text.Trim() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(11);

                    arrParam.Add("FNAME");
                    arrValue.Add(txtName.Text.Trim() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(txtName.Text.Trim().Length + 1);

                    arrParam.Add("FDESC");
                    arrValue.Add(txtDesc.Text.Trim() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(txtDesc.Text.Trim().Length + 1);
                }
                else
                {
                    arrParam.Add("FID");
                    // Each size is the list length plus one for the appended separator: FILEIDS
                    // "FL1♠FL2" (7 characters) becomes "FL1♠FL2♠" with size 8.
                    arrValue.Add(ViewState["FILEIDS"].ToString() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(ViewState["FILEIDS"].ToString().Length + 1);

                    arrParam.Add("FNAME");
                    arrValue.Add(ViewState["FILENAMES"].ToString() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(ViewState["FILENAMES"].ToString().Length + 1);

                    arrParam.Add("FDESC");
                    arrValue.Add(ViewState["FILEDESCS"].ToString() + "♠");
                    arrVal.Add(1);
                    dbtypes.Add(SqlDbType.NVarChar);
                    dbvalsize.Add(ViewState["FILEDESCS"].ToString().Length + 1);
                }

                // Same null rules as in SaveNewRecord, except that the disposition text is trimmed
                // before the empty check.
                arrParam.Add("BASEDATE");
                if (dtBaseDate.Value == null)
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(dtBaseDate.Value);
                }
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.DateTime);
                dbvalsize.Add(8);

                arrParam.Add("DISPOSITIONDATE");
                if (txtDispDate.Text.Trim() == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(txtDispDate.Text.Trim());
                }
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.DateTime);
                dbvalsize.Add(8);

                arrParam.Add("SERIESID");
                // An unselected or empty series sends DBNull rather than a blank code.
                if (cmbRecordSeries.Value == null || cmbRecordSeries.Value == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(cmbRecordSeries.Value);
                }
                arrVal.Add(1); dbtypes.Add(SqlDbType.Char); dbvalsize.Add(10);

                //Newly Added Holddate and Held
                arrParam.Add("HOLDTYPE");
                if (cmbHoldType.Value == null)
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(cmbHoldType.Value);
                }

                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(10);

                arrParam.Add("HOLDREASON");

                if (txtHoldReason.Text == null || txtHoldReason.Text.Trim() == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(txtHoldReason.Text.Trim());
                }

                arrVal.Add(1); dbtypes.Add(SqlDbType.VarChar); dbvalsize.Add(txtHoldReason.Text.Trim().Length);

                // Same list layout as in SaveNewRecord. Here the values are sent as the ♠-joined
                // string whenever the grid has rows, even if every value is blank.
                arrParam.Add("CUSTFIELDIDS");
                arrParam.Add("CUSTFIElDVALUES");

                if (ViewState["CustomFields"] != null)
                {
                    DataTable dt2 = (DataTable)ViewState["CustomFields"];
                    dt2 = ClsRTN.GetCustomFieldsGridValues(GrdCustomFields, dt2);
                    if (dt2.Rows.Count > 0)
                    {
                        string strAssetIDs = string.Empty;
                        foreach (DataRow dRow in dt2.Rows)
                        {
                            strAssetIDs = strAssetIDs + dRow["CUSTFIELDID"].ToString() + ",";
                        }
                        arrValue.Add(strAssetIDs);
                        dbvalsize.Add(strAssetIDs.Length);
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        dbvalsize.Add(0);
                    }

                    if (dt2.Rows.Count > 0)
                    {
                        string strAssetIDs = string.Empty;
                        foreach (DataRow dRow in dt2.Rows)
                        {
                            strAssetIDs = strAssetIDs + dRow["CUSTFIELDVALUE"].ToString().Trim() + "♠";
                        }
                        arrValue.Add(strAssetIDs);
                        dbvalsize.Add(strAssetIDs.Length);
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        dbvalsize.Add(0);
                    }
                }
                else
                {
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    dbvalsize.Add(0);
                    dbvalsize.Add(0);
                }    
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.VarChar);
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.NVarChar);              

                arrParam.Add("USERID");
                arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.Char);
                dbvalsize.Add(6);

                // Fixed RECORDLOG value from the local set at the top of the method.
                arrParam.Add("RECORDLOG");
                arrValue.Add(log);
                arrVal.Add(1);
                dbtypes.Add(SqlDbType.Char);
                dbvalsize.Add(log.ToString().Length);

                arrParam.Add("VOLUME");

                // A blank volume, or one of "0", sends DBNull.
                if (txtVolume.Text.Trim() == null || txtVolume.Text.Trim() == "" || txtVolume.Text.Trim() == "0")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(txtVolume.Text.Trim());
                }
                arrVal.Add(1); dbtypes.Add(SqlDbType.Float); dbvalsize.Add(txtVolume.Text.Trim().Length);

                arrParam.Add("APPLYTOSUBFILESFOLDERS");
                // The radio list's selected index is sent as a Bit, so the first item sends 0 and
                // the second sends 1.
                arrValue.Add(rbnApplySubFileFolders.SelectedIndex);
                arrVal.Add(1); dbtypes.Add(SqlDbType.Bit); dbvalsize.Add(1);

                try
                {
                    // Same transaction pattern as SaveNewRecord: roll back and show the error on
                    // failure, and close the connection in every case.
                    objDB.BeginTran();

                    objDB.storeProcedureNonQuery("RTNUPDATERECORD", arrParam, arrValue, arrVal, ref arrOutValue, dbtypes, dbvalsize);
                    objDB.CommitTran();
                    arrParam.Clear();
                    arrValue.Clear();
                    arrVal.Clear();
                    arrOutValue.Clear();
                    dbtypes.Clear();
                    dbvalsize.Clear();
                }
                catch (Exception ex)
                {
                    objDB.RollbackTran();
                    Common.Error_Display(ex);
                }
                finally
                {
                    objDB.closeConnection();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Used to Bind the RowDatabound Event For Custom Field Grid View
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void GrdCustomFields_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            try
            {
                // Header and footer rows are skipped. Each data row gets its editor from ClsRTN,
                // using its CUSTFIELDID and the current values loaded by FillCustomFields.
                if (e.Row.RowType == DataControlRowType.DataRow)
                {
                    ClsRTN.CreateCustomFieldsGridRow(e.Row, ((DataRowView)e.Row.DataItem)["CUSTFIELDID"].ToString(), curCustomFieldsValues);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// To Balculate Disposed date
        /// </summary>
        protected void DisposedDateCalculation()
        {
            try
            {
                DateTime basedt, dispdate;
                DataTable dtRecordSeries;
                DataTable dt;
                int strMonth, strDay;
                int intDuration;
                string strYearLabel;
                string DurationType;
                // Precondition: ChangeRecordSeries must already have stored the chosen series in
                // ViewState. Page_Load calls it first for CalculateDisposeDate.
                dtRecordSeries = (DataTable)ViewState["dtRecordSeries"];

                // DURATION and DURATIONTYPE come back as decimal, so they are unboxed to decimal
                // before converting to int; a direct (int) unbox of a boxed decimal would throw.
                intDuration = (int)(decimal)dtRecordSeries.Rows[0]["DURATION"];
                strYearLabel = (string)dtRecordSeries.Rows[0]["YEARLABEL"];
                DurationType = (int)(decimal)dtRecordSeries.Rows[0]["DURATIONTYPE"] + "";
                lblBaseDate.Text = (string)dtRecordSeries.Rows[0]["BASEDATELABEL"];

                // Without a base date the disposition date is cleared; with one, the series'
                // duration type decides the date.
                if (dtBaseDate.Value == "" || dtBaseDate.Value == null)
                {
                    txtDispDate.Text = "";
                }
                else if (cmbRecordSeries.Value.ToString() != "")
                {
                    basedt = (DateTime)dtBaseDate.Value;

                    lblDuraionValue.Text = strYearLabel;
                    dtBaseDate.Enabled = true;
                    dtBaseDate.ClientEnabled = true;


                    // DurationType "1" adds days, "2" adds months and "4" adds years. "3" gives 31
                    // December of the base year plus the duration, so a base date in year Y with
                    // duration 5 gives 31 December Y+5. Each of these cases returns at once.
                    switch (DurationType)
                    {
                        case "1":
                            //Days
                            dispdate = basedt.AddDays(intDuration);
                            txtDispDate.Text = dispdate.ToShortDateString();
                            txtDispDate.DataBind();
                            dtBaseDate.Enabled = true;
                            return;
                        case "2":
                            //Month
                            dispdate = basedt.AddMonths(intDuration);
                            txtDispDate.Text = dispdate.ToShortDateString();
                            txtDispDate.DataBind();
                            dtBaseDate.Enabled = true;
                            return;
                        case "3":
                            //Calendar Years
                            dispdate = new DateTime(basedt.Year + (intDuration), 12, 31);
                            txtDispDate.Text = dispdate.ToShortDateString();
                            txtDispDate.DataBind();
                            dtBaseDate.Enabled = true;
                            return;
                        case "4":
                            //Years
                            dispdate = basedt.AddYears(intDuration);
                            txtDispDate.Text = dispdate.ToShortDateString();
                            txtDispDate.DataBind();
                            dtBaseDate.Enabled = true;
                            return;
                        default:
                            // Any other type treats the duration as a YEARTYPEID and reads the
                            // month and day of that year type's STARTDATE. With no row, Rows[0]
                            // throws into the catch; a null month leaves the disposition date
                            // unchanged.
                            dt = objDB.cmdDataTable("SELECT MONTH(STARTDATE) AS MONTH,DAY(STARTDATE) AS DAY FROM RTNYEARTYPE WHERE YEARTYPEID=" + intDuration);
                            if (dt.Rows[0]["MONTH"] == DBNull.Value)
                                return;
                            break;
                    }

                    // SQL MONTH() and DAY() return int, so the direct int unboxing works.
                    strMonth = (int)dt.Rows[0]["MONTH"];
                    strDay = (int)dt.Rows[0]["DAY"];

                    // Compares the base month with the month before the start month. With a start
                    // month of 7: base months 7 to 12 give year Y+duration+1, and base months 1 to
                    // 6 give year Y+duration. The result is that year's start month and day.
                    if (basedt.Month > (strMonth - 1))
                    {
                        dispdate = new DateTime(basedt.Year + (intDuration + 1), strMonth, strDay);
                        txtDispDate.Text = dispdate.ToShortDateString();
                        txtDispDate.DataBind();
                        dtBaseDate.Enabled = true;
                    }
                    else if (basedt.Month < (strMonth - 1))
                    {
                        dispdate = new DateTime(basedt.Year + (intDuration), strMonth, strDay);
                        txtDispDate.Text = dispdate.ToShortDateString();
                        txtDispDate.DataBind();
                        dtBaseDate.Enabled = true;
                    }
                    else if (basedt.Month == (strMonth - 1))
                    {
                        dispdate = new DateTime(basedt.Year + (intDuration), strMonth, strDay);
                        txtDispDate.Text = dispdate.ToShortDateString();
                        txtDispDate.DataBind();
                        dtBaseDate.Enabled = true;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// To change Record series Method.
        /// </summary>
        protected void ChangeRecordSeries()
        {
            try
            {
                // Looks up the selected SERIESID in the cached series table; if nothing matches,
                // CopyToDataTable throws and the catch shows the error.
                DataRow[] selrows = ((DataTable)ViewState["dtFillRecordSeries"]).Select("SERIESID='" + cmbRecordSeries.Value + "'");

                dtRecSeries = selrows.CopyToDataTable();

                txtSeriesDesc.Text = (string)dtRecSeries.Rows[0]["SERIESDESC"];
                lblDuraionValue.ClientVisible = true;
                lblDuraionValue.Text = (string)dtRecSeries.Rows[0]["YEARLABEL"];
                lblBaseDate.Text = (string)dtRecSeries.Rows[0]["BASEDATELABEL"];
                // Stored for DisposedDateCalculation on this and later postbacks.
                ViewState["dtRecordSeries"] = dtRecSeries;

                //Method Calling 
                if (dtBaseDate.Value != null)
                {
                    // Recalculates straight away when a base date is already entered.
                    DisposedDateCalculation();
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// To Display Records.
        /// </summary>
        protected void Displaytecord()
        {
            try
            {
                ArrayList arrValue = new ArrayList();
                ArrayList arrParam = new ArrayList();

                // Page_Load stores ViewState["RecordID"] before calling this; RTNGETRECORD returns
                // that file's retention details for the current user.
                arrParam.Add("FID"); arrValue.Add(ViewState["RecordID"]);
                arrParam.Add("UID"); arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                dtrecords = objDB.storeProcedureDataTable("RTNGETRECORD", arrParam, arrValue);
                // A returned row means the file already has retention data, and every field is
                // filled from it; no row falls back to the basic CONTAINER data below.
                if (dtrecords.Rows.Count != 0)
                {
                    txtRecordID.Text = dtrecords.Rows[0]["FILEID"].ToString();
                    txtName.Text = dtrecords.Rows[0]["FILENAME"].ToString();
                    txtDesc.Text = dtrecords.Rows[0]["FILEDESC"].ToString();
                    // Shows the record's FOLDERID; Page_Load overwrites this text with PATH
                    // afterwards when FDID was passed.
                    cmdSaveToRecord.Text = dtrecords.Rows[0]["FOLDERID"].ToString();
                    cmbRecordSeries.Value = dtrecords.Rows[0]["SERIESID"].ToString();
                    txtSeriesDesc.Text = dtrecords.Rows[0]["SERIESDESC"].ToString();
                    lblDuraionValue.ClientVisible = true;
                    lblDuraionValue.Text = dtrecords.Rows[0]["YEARLABEL"].ToString();

                    // An empty BASEDATE clears the editor. An empty DISPOSITIONDATE clears the
                    // text; otherwise the date is shown as a short date in the page culture.
                    if (dtrecords.Rows[0]["BASEDATE"].ToString() == "")
                    {
                        dtBaseDate.Value = null;
                    }
                    else
                        dtBaseDate.Value = dtrecords.Rows[0]["BASEDATE"];
                    lblBaseDate.Text = dtrecords.Rows[0]["BASEDATELABEL"].ToString();

                    if (dtrecords.Rows[0]["DISPOSITIONDATE"].ToString() == "")
                    {
                        txtDispDate.Text = "";
                    }
                    else
                        txtDispDate.Text = Convert.ToDateTime(dtrecords.Rows[0]["DISPOSITIONDATE"]).ToShortDateString();
                    txtVolume.Text = dtrecords.Rows[0]["VOLUME"].ToString();

                    cmbHoldType.Value = dtrecords.Rows[0]["HOLDID"].ToString();
                    // The hold reason can be edited only when the combo shows a hold type.
                    txtHoldReason.ClientEnabled = cmbHoldType.Text != "" ? true : false;
                    txtHoldReason.Text = dtrecords.Rows[0]["HOLDREASON"].ToString();

                    // DOCUMENTTYPE "1" shows RT53, while "2" and "0" show RT52. SaveEditRecord and
                    // RemoveRetentionFile later turn this label text back into a type code.
                    if (string.Equals(dtrecords.Rows[0]["DOCUMENTTYPE"].ToString(), "1"))
                    {
                        lblRecordTypeValue.Text = Resources.messages.RT53.ToString();
                    }
                    else if (string.Equals(dtrecords.Rows[0]["DOCUMENTTYPE"].ToString(), "2"))
                    {
                        lblRecordTypeValue.Text = Resources.messages.RT52.ToString();
                    }
                    else if (string.Equals(dtrecords.Rows[0]["DOCUMENTTYPE"].ToString(), "0"))
                    {
                        lblRecordTypeValue.Text = Resources.messages.RT52.ToString();
                    }

                    // CHECKOUTUSER "0" shows the checkout user and due date from RTNGETCORECORD,
                    // and "2" hides those labels. Any other value leaves their visibility
                    // unchanged.
                    if (string.Equals(dtrecords.Rows[0]["CHECKOUTUSER"].ToString(), "0"))
                    {
                        lblCoUser.Visible = true;
                        lblCOUserName.Visible = true;
                        lblDuedate.Visible = true;
                        lblDueDateValue.Visible = true;

                        DataTable dt = new DataTable();
                        arrValue.Clear();
                        arrParam.Clear();
                        arrParam.Add("INTMODE"); arrValue.Add(3);
                        arrParam.Add("RID"); arrValue.Add(dtrecords.Rows[0]["FILEID"].ToString());
                        arrParam.Add("STARTDATE"); arrValue.Add(DBNull.Value);
                        arrParam.Add("ENDDATE"); arrValue.Add(DBNull.Value);
                        dt = objDB.storeProcedureDataTable("RTNGETCORECORD", arrParam, arrValue);
                        lblCOUserName.Text = dt.Rows[0]["USERNAME"].ToString();
                        DateTime recDueDate;
                        recDueDate = new DateTime();
                        // A missing due date leaves the label blank; otherwise the stored value is
                        // parsed and shown as a short date.
                        if (dt.Rows[0]["RECORDDUEDATE"] != null && dt.Rows[0]["RECORDDUEDATE"] != DBNull.Value)
                        {
                            recDueDate = DateTime.Parse(dt.Rows[0]["RECORDDUEDATE"].ToString());
                            lblDueDateValue.Text = recDueDate.ToShortDateString();
                        }
                        else
                        {
                            lblDueDateValue.Text = "";
                        }
                        dt.Dispose();
                    }
                    else if (string.Equals(dtrecords.Rows[0]["CHECKOUTUSER"].ToString(), "2"))
                    {
                        lblCoUser.Visible = false;
                        lblCOUserName.Visible = false;
                        lblDuedate.Visible = false;
                        lblDueDateValue.Visible = false;
                    }
                    txtVolume.ClientEnabled = false;

                    cmdRemove.ClientVisible = true;
                }
                else
                {
                    // When no retention row was found, only identity fields come from CONTAINER.
                    // The type label is set to RT52 and the single Remove button is hidden.
                    dtrecords = objDB.cmdDataTable("SELECT [FILEID],[FOLDERID],[FILENAME],[FILEDESC],[CHECKOUTBY],[DOCUMENTTYPE] FROM [CONTAINER] WHERE FILEID ='" + Convert.ToString(ViewState["RecordID"]).Replace("'", "''") + "'");
                    if (dtrecords.Rows.Count != 0)
                    {
                        txtRecordID.Text = dtrecords.Rows[0]["FILEID"].ToString();
                        txtName.Text = dtrecords.Rows[0]["FILENAME"].ToString();
                        txtDesc.Text = dtrecords.Rows[0]["FILEDESC"].ToString();
                        cmdSaveToRecord.Text = dtrecords.Rows[0]["FOLDERID"].ToString();
                        lblRecordTypeValue.Text = Resources.messages.RT52.ToString();
                        cmdSaveToRecord.ClientEnabled = false;
                        txtVolume.ClientEnabled = false;
                        txtHoldReason.ClientEnabled = cmbHoldType.Text != "" ? true : false;

                    }
                    cmdRemove.ClientVisible = false;
                }

                // In both cases the folder picker is locked and the custom fields are reloaded for
                // this record ID, which also sets curCustomFieldsValues for the grid rows.
                cmdSaveToRecord.ClientEnabled = false;

                FillCustomFields(ViewState["RecordID"].ToString());
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        // Remove
        private void RemoveRetentionFile()
        {
            try
            {
                ArrayList arrValue = new ArrayList();
                ArrayList arrParam = new ArrayList();
                // The document type comes from the label: RT53 text sends "1", and anything else
                // sends "2".
                arrParam.Add("DOCUMENTTYPE");
                if (lblRecordTypeValue.Text == Resources.messages.RT53.ToString())
                {
                    arrValue.Add("1");
                }
                else
                {
                    arrValue.Add("2");
                }
                // Sends the full ViewState record ID, the user and the sub-folder choice to
                // RTNREMOVERECORD in a single transaction; the connection is closed whether or not
                // the call succeeds.
                arrParam.Add("FID"); arrValue.Add(ViewState["RecordID"]);
                arrParam.Add("USERID"); arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                arrParam.Add("APPLYTOSUBFILESANDFOLDERS"); arrValue.Add(rbnApplySubFileFolders.SelectedIndex);
                try
                {
                    objDB.BeginTran();
                    objDB.storeProcedureNonQuery("RTNREMOVERECORD", arrParam, arrValue);
                    objDB.CommitTran();
                }
                catch (Exception ex)
                {
                    objDB.RollbackTran();
                    Common.Error_Display(ex);
                }
                finally
                {
                    objDB.closeConnection();
                }
                arrParam.Clear();
                arrValue.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
