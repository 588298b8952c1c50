/*
 * Backs an advanced document-search form and can restore, run and save a search definition. On
 * first load, Page_Load fills the owner, checkout and flag combos and seeds the profile-condition
 * grid. It keeps the grid's DataTable in Session["SearchProfile"] so later postbacks can work on
 * it. When the SID query value is six characters or "R", FillAdvanceSaveSearch copies a stored
 * search, or the one kept in Session["DSSAVESEARCH"], back into the controls. The search and save
 * buttons both call FilldsSaveSearch, which turns the control state into one SAVESEARCH row plus
 * SSPROFILE rows; the search runs it through Classes.Search and the save sends it to the
 * UPDATESAVESEARCH procedure. Grid edits go through gvprofile_RowUpdating, and the hf hidden field
 * carries the current profile, property and data type into the edit-form template.
 */
namespace EvlaVia
{
    using System;
    using System.Collections;
    using System.Configuration;
    using System.Data;
    using System.Web;
    using System.Web.UI;
    using DevExpress.Web;
    using System.Threading;
    using System.Globalization;
    using DBOperation;
    using System.IO;
    using System.Linq;
    using Resources;
    using System.Collections.Generic;

    /// <summary>
    /// The advanced search.
    /// </summary>
    public partial class AdvancedSearch : System.Web.UI.Page
    {
        #region Initialization
        /// <summary>
        /// Active users from USERMASTER with a blank row appended, bound to the owner combo; it is
        /// also the source that dscheckout copies.
        /// </summary>
        private DataSet dsOwner = new DataSet();
        /// <summary>
        /// Copy of the owner list that gets an extra "all" entry with USERID "000000", bound to the
        /// checkout combo.
        /// </summary>
        private DataSet dscheckout = new DataSet();
        /// <summary>
        /// Flags from FLAGMASTER plus a computed image-URL column; the flag combo shows each flag's
        /// picture through it.
        /// </summary>
        private DataSet dsFlag = new DataSet();
        /// <summary>
        /// Database helper that each handler creates, opens and closes on its own. Page_Load's
        /// finally block only closes it when that request created it.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Condition rows of the profile grid, keyed by ID. Instance fields start fresh on every
        /// request, so this table is built on first load and taken back from
        /// Session["SearchProfile"] on postbacks.
        /// </summary>
        DataTable dtSearchProfile = new DataTable();
        DataTable dtCond = new DataTable();
        DataTable dtCriteria = new DataTable();
        private DataSet dsSearchSet;
        /// <summary>
        /// Trimmed SID query value, set in Page_Load only when the query has one.
        /// btnSaveSearch_Click compares it with "R" to choose between a database update and a
        /// session refresh.
        /// </summary>
        private string SID;
        private bool blnOthersSearch; // SID names another user's saved search: only its owner or an administrator reads or changes it
        /// <summary>
        /// Highest condition ID seen so far; btnProfCond_Click reads the last row's ID into it and
        /// numbers the new row one higher.
        /// </summary>
        int ID = 1;
        /// <summary>
        /// Result table from Classes.Search.FillMainGrid, handed to the main page through
        /// Session["DTSEARCH"].
        /// </summary>
        private DataTable dtAdvSearch;
        /// <summary>
        /// The search definition as a DataSet with "SAVESEARCH" and "SSPROFILE" tables, filled by
        /// FilldsSaveSearch; for SID "R" it is read back from the session.
        /// </summary>
        private DataSet dsSaveSearch;

        /// <summary>
        /// Sets both the formatting culture and the resource culture from the LNCulture app
        /// setting, before controls and Resource strings are used. Passing false ignores any user
        /// overrides of that culture on the server.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Runs on every request: it checks the login, does the first-load setup of the combos and
        /// grid, restores a saved or refined search from SID, and rebuilds the edit-form template
        /// from the current hf values.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // This connection serves only the first-load queries; the finally block below
                    // closes and disposes it.
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    dsOwner = objDB.cmdDataset("SELECT USERNAME,USERID FROM USERMASTER WHERE DELFLAG='1' ORDER BY USERNAME");

                    // The blank row is appended last so the owner combo can show no owner; its
                    // USERID "" is also what Valid_search treats as no owner chosen. With no
                    // users, no blank row is added.
                    if (dsOwner.Tables[0].Rows.Count > 0)
                    {
                        DataRow dr = dsOwner.Tables[0].NewRow();
                        dr["USERNAME"] = "";
                        dr["USERID"] = "";
                        dsOwner.Tables[0].Rows.Add(dr);
                    }
                    // The copy is taken after the blank row is added, so the checkout list also
                    // ends with that blank entry.
                    dscheckout = dsOwner.Copy();
                    cmbOwner.DataSource = dsOwner;
                    cmbOwner.ValueField = "USERID";
                    cmbOwner.TextField = "USERNAME";
                    cmbOwner.DataBind();
                    cmbOwner.Value = "";
                    if (dscheckout.Tables[0].Rows.Count > 0)
                    {
                        DataRow dr = dscheckout.Tables[0].NewRow();
                        dr["USERNAME"] = Resource.Search_CheckOut_All;
                        dr["USERID"] = "000000";
                        // InsertAt(Count - 1) puts the "all" entry just before the trailing blank.
                        // For example, 3 users plus the blank make 4 rows; the entry goes to index
                        // 3 and the blank moves to index 4.
                        dscheckout.Tables[0].Rows.InsertAt(dr, dscheckout.Tables[0].Rows.Count - 1);
                    }

                    cmbCheckout.DataSource = dscheckout;
                    cmbCheckout.ValueField = "USERID";
                    cmbCheckout.TextField = "USERNAME";
                    cmbCheckout.DataBind();
                    cmbCheckout.Value = "";

                    dsFlag = objDB.cmdDataset("SELECT FLGNAME,FLAGIMAGEID FROM FLAGMASTER ORDER BY FLGNAME");
                    // FLGIMGURL is computed in memory, not read from the database. Each flag's
                    // image is images/Flags/<FLAGIMAGEID>.png, which the combo shows through
                    // ImageUrlField.
                    var FlgImgUrl = new DataColumn("FLGIMGURL", Type.GetType("System.String"));
                    dsFlag.Tables[0].Columns.Add(FlgImgUrl);
                    cmbFlag.ShowImageInEditBox = true;
                    btnLookIn.Text = Resource.MelranexNode;
                    foreach (DataRow flagrec in dsFlag.Tables[0].Rows)
                    {
                        flagrec["FLGIMGURL"] = "images/Flags/" + flagrec["FLAGIMAGEID"].ToString() + ".png";
                    }
                    cmbFlag.TextField = "FLGNAME";
                    cmbFlag.ValueField = "FLAGIMAGEID";
                    cmbFlag.ImageUrlField = "FLGIMGURL";
                    cmbFlag.DataSource = dsFlag;
                    cmbFlag.DataBind();
                    cmbFlag.Value = "";
                    // SHOWCRITERIA starts as "N" and FFID as the vault root; FillAdvanceSaveSearch
                    // overwrites both when a saved search is loaded, which is why FFID is only
                    // defaulted when there is no SID.
                    HDNFFID.Set("SHOWCRITERIA", "N");
                    if (Request["SID"] == null)
                    {
                        HDNFFID.Set("FFID", "MELRANEX");
                    }
                }
                // The seed table holds one row with ID 1 in which profile, property and value are
                // all Any. Valid_Profile_Search and btnProfCond_Click both treat that all-Any row
                // as an unused condition.
                if (!IsPostBack)
                {
                    dtSearchProfile.Columns.Add("ID", typeof(Int16));
                    dtSearchProfile.Columns.Add("CONDITION", typeof(string));
                    dtSearchProfile.Columns.Add("PROFILENAME", typeof(string));
                    dtSearchProfile.Columns.Add("PROFILEID", typeof(string));
                    dtSearchProfile.Columns.Add("PROPERTYNAME", typeof(string));
                    dtSearchProfile.Columns.Add("PROPERTYID", typeof(string));
                    dtSearchProfile.Columns.Add("CRITERIA", typeof(string));
                    dtSearchProfile.Columns.Add("PROPERTYVALUE", typeof(string));
                    dtSearchProfile.Columns.Add("DATATYPE", typeof(string));
                    // The primary key is the ID column, which Rows.Find in gvprofile_RowUpdating
                    // and gvprofile_RowDeleting depends on.
                    DataColumn[] colPrims = new DataColumn[2];
                    colPrims[0] = dtSearchProfile.Columns[0];
                    dtSearchProfile.PrimaryKey = colPrims;

                    DataRow dr = dtSearchProfile.NewRow();
                    dr["ID"] = 1;
                    dr["CONDITION"] = "";
                    dr["PROFILENAME"] = Resource.Search_Any;
                    // "-99" is the ID this page pairs with the Any text for profile and property;
                    // the other handlers test for it to recognise a condition left at Any.
                    dr["PROFILEID"] = "-99";
                    dr["PROPERTYNAME"] = Resource.Search_Any;
                    dr["PROPERTYID"] = "-99";
                    dr["CRITERIA"] = Resource.Search_Crit_IS;
                    dr["DATATYPE"] = "";
                    dr["PROPERTYVALUE"] = Resource.Search_Any;
                    ID = 1;
                    dtSearchProfile.Rows.Add(dr);
                    dtSearchProfile.AcceptChanges();
                    // The same table instance goes into the session, so later postbacks edit this
                    // object rather than a fresh one.
                    Session["SearchProfile"] = dtSearchProfile;
                    gvprofile.AutoGenerateColumns = false;
                    gvprofile.DataSource = dtSearchProfile;
                    gvprofile.DataBind();
                }
                else
                {
                    // On postback the grid is rebound to the session copy, so edits made in
                    // earlier requests are shown and the row-event handlers can find their keys.
                    dtSearchProfile = (DataTable)Session["SearchProfile"];
                    gvprofile.AutoGenerateColumns = false;
                    gvprofile.DataSource = dtSearchProfile;
                    gvprofile.DataBind();
                }
                // SID selects the restore mode. A six-character value is a saved-search number
                // loaded from the database; "R" refines the search kept in
                // Session["DSSAVESEARCH"]; other values load nothing.
                if (Request["SID"] != null)
                {
                    SID = Request["SID"].Trim();
                    if (SID != "")
                    {
                        if (SID.Count() == 6)
                        {
                            // blnOthersSearch is worked out on every request, postbacks included,
                            // because btnSaveSearch_Click needs it. Controls are filled only on
                            // first load and only when the search is not another user's.
                            blnOthersSearch = Common.IsOthersSavedSearch(SID);
                            if (!IsPostBack && !blnOthersSearch)
                            {
                                FillAdvanceSaveSearch(SID);
                            }
                        }
                        else if (SID == "R")
                        {
                            // The refine dataset is read from the session on every request, but
                            // the controls are filled from it only on first load so postbacks keep
                            // the user's changes.
                            dsSaveSearch = (DataSet)Session["DSSAVESEARCH"];
                            if (!IsPostBack)
                            {
                                FillAdvanceSaveSearch("R");
                            }
                        }
                    }
                    txtAdvSearch.Focus();
                }
                // Template fields are not kept between requests, so the template is rebuilt each
                // time from the hf values. Handlers that change hf later in the same request, such
                // as btnProfCond_Click, update the template themselves.
                gvprofile.Templates.EditForm = CreateEditFormTemplate();
            }
            catch (Exception ex)
            {
                // Any exception in the load steps is shown through Common.Error_Display instead of
                // failing the page; steps after the failing one are skipped.
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
                // Registered in finally, so the client's processing window is hidden whether or
                // not loading succeeded.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }
        /// <summary>
        /// Builds the grid's edit-form template from whatever hf holds, skipping missing keys. The
        /// hf keys PROFILENAME and PROPERTYNAME carry IDs, not names: SetProfileSearch stores the
        /// profile and property IDs under them, and "-99" stands for Any.
        /// </summary>
        protected ITemplate CreateEditFormTemplate()
        {
            CustomEditFormTemplate template = new CustomEditFormTemplate();
            if (hf.Contains("DATATYPE"))
                template.datatype = hf["DATATYPE"].ToString();
            if (hf.Contains("PROPERTYNAME"))
                template.propertyid = hf["PROPERTYNAME"].ToString();
            if (hf.Contains("PROFILENAME"))
                template.profileid = hf["PROFILENAME"].ToString();
            if (hf.Contains("CRITERIA"))
                template.criteria = hf["CRITERIA"].ToString();
            if (hf.Contains("PROPERTYVALUE"))
                template.propertyvalue_ug = hf["PROPERTYVALUE"].ToString();
            return template;
        }
        /// <summary>
        /// Supplies the grid's unbound column values by finding the table row whose ID matches the
        /// grid row. If no row matches, the Any texts and "=" stay in place. Unbound field names
        /// such as "Property_Name" differ from the table's column names, so they are mapped one by
        /// one here; field names not listed leave e.Value unset.
        /// </summary>
        protected void Grid_CustomUnboundColumnData(object sender, DevExpress.Web.ASPxGridViewColumnDataEventArgs e)
        {
            string profilename = Resource.Search_Any;
            string propertyname = Resource.Search_Any;
            string propertyvalue = Resource.Search_Any;
            string criteria = "=";
            string condition = "";
            object ID = e.GetListSourceFieldValue("ID");
            // Find Visible Index of Row in Grid for Particular ID
            int VisibleIndexOfRow = gvprofile.FindVisibleIndexByKeyValue(ID);
            // ID is the primary key, so Select returns at most one row and the loop copies that
            // row's values.
            DataRow[] drs = dtSearchProfile.Select("ID='" + ID + "'");
            for (int i = 0; i < drs.Length; i++)
            {
                profilename = drs[i]["PROFILENAME"].ToString();
                propertyname = drs[i]["PROPERTYNAME"].ToString();
                propertyvalue = drs[i]["PROPERTYVALUE"].ToString();
                criteria = drs[i]["CRITERIA"].ToString();
                condition = drs[i]["CONDITION"].ToString();
            }
            switch (e.Column.FieldName)
            {
                case "Condition":
                    // The Condition column is blanked for visible index 0, and the other rows show
                    // their stored AND/OR.
                    if (VisibleIndexOfRow == 0)
                    { e.Value = ""; }
                    else { e.Value = condition; }
                    break;
                case "ProfileName":
                    e.Value = profilename;
                    break;
                case "Property_Name":
                    e.Value = propertyname;
                    break;
                case "PropertyValue":
                    e.Value = propertyvalue;
                    break;
                case "Criteria":
                    e.Value = criteria;
                    break;
            }
        }
        /// <summary>
        /// Fills the form from a stored search definition. Tables[0] row 0 holds the main settings,
        /// and for a database load the second table holds the profile conditions. When TYPEOFSEARCH
        /// is "1", the format FilldsSaveSearch writes, every setting is restored; for any other
        /// type only the name options, content flag, search text and a single profile condition
        /// are.
        /// </summary>
        public void FillAdvanceSaveSearch(string refine)
        {
            try
            {
                btnSaveSearch.Visible = true;
                if (refine == "R")
                {
                    // The refine path reuses the dataset the last search stored in the session and
                    // runs no query.
                    dsSearchSet = dsSaveSearch;
                }
                else
                {
                    // Any connection from earlier in the request is closed first, so this method
                    // owns a fresh one.
                    if (objDB != null)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                    }
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Both queries filter on the SID field; the refine parameter only chooses this
                    // branch. CONVERT style 101 returns the dates as MM/DD/YYYY text, and the
                    // parsing further down depends on that layout.
                    dsSearchSet = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA,SRCH_IN_CURNT_FOLDER,ARCHIVED,PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE,PS_DOCID FROM SAVESEARCH WHERE SSNO ='" + SID.Replace("'", "''") + "'");
                    DataTable dt = objDB.cmdDataTable("SELECT SSPROFID,SSNO,SS.PROFILEID, PF.PROFILENAME,SS.PROPERTYID,PR.PROPERTYNAME,PR.DATATYPE,PROPERTYVALUE,CRITERIA,CONDITION,WITHABOVE  FROM SAVESEARCHPROFILE SS  LEFT OUTER JOIN PROFILE PF ON PF.PROFILEID=SS.PROFILEID  LEFT OUTER JOIN PROPERTIES PR ON PR.PROPERTYID=SS.PROPERTYID WHERE SSNO='" + SID.Replace("'", "''") + "'");
                    // Added as the second table, which is where the profile-search branch below
                    // reads the conditions from.
                    dsSearchSet.Tables.Add(dt);
                }
                // Only row 0 is read. An empty result makes this indexer throw, and the catch at
                // the end shows the error, leaving the controls as first load set them.
                if (dsSearchSet.Tables[0].Rows[0]["TYPEOFSEARCH"].ToString() == "1")
                {
                    // NAME and SECURITY are kept in hdnfldname so btnSaveSearch_Click can send
                    // them back unchanged when the search is saved again.
                    hdnfldname.Set("NAME", dsSearchSet.Tables[0].Rows[0]["SSNAME"].ToString());
                    hdnfldname.Set("SECURITY", dsSearchSet.Tables[0].Rows[0]["SECURITY"].ToString());
                    if (dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"] !=DBNull.Value)
                    {
                        txtAdvSearch.Text = dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                    }
                    else { txtAdvSearch.Text = ""; }
                    // CONDFLG is the radio list index that FilldsSaveSearch saved, so "0" to "2"
                    // restore that choice; any other value leaves the default selection.
                    if (dsSearchSet.Tables[0].Rows[0]["CONDFLG"].ToString() == "0")
                    {
                        rdgAdvSearch.SelectedIndex = 0;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["CONDFLG"].ToString() == "1")
                    {
                        rdgAdvSearch.SelectedIndex = 1;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["CONDFLG"].ToString() == "2")
                    {
                        rdgAdvSearch.SelectedIndex = 2;
                    }
                    // Each option column holds "Y" or "N", as FilldsSaveSearch writes them. Any
                    // other value leaves the checkbox as it was.
                    if (dsSearchSet.Tables[0].Rows[0]["SFNAME"].ToString() == "N")
                    {
                        chkFlName.Checked = false;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["SFNAME"].ToString() == "Y")
                    {
                        chkFlName.Checked = true;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["SDESC"].ToString() == "N")
                    {
                        chkDesc.Checked = false;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["SDESC"].ToString() == "Y")
                    {
                        chkDesc.Checked = true;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["SCONT"].ToString() == "N")
                    {
                        chkContentSrch.Checked = false;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["SCONT"].ToString() == "Y")
                    {
                        chkContentSrch.Checked = true;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["SVERSION"].ToString() == "N")
                    {
                        chkVerNote.Checked = false;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["SVERSION"].ToString() == "Y")
                    {
                        // A version-note search also enables the version radio list, whose
                        // selection is restored from VERSION further down.
                        chkVerNote.Checked = true;
                        rdgVersions.ClientEnabled = true;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["SNOTE"].ToString() == "N")
                    {
                        chkNotes.Checked = false;
                    }
                    else if (dsSearchSet.Tables[0].Rows[0]["SNOTE"].ToString() == "Y")
                    {
                        chkNotes.Checked = true;
                    }
                    // The vault root is stored as "Melranex", compared with the culture from
                    // Common.getculture. Any other value is a folder path whose display name is
                    // taken from the second '>' segment returned by Common.GetPath.
                    if (dsSearchSet.Tables[0].Rows[0]["SPATH"].ToString().ToUpper(Common.getculture()) == "Melranex".ToUpper(Common.getculture()))
                    {
                        btnLookIn.Text = Resource.MelranexNode;
                        HDNFFID.Set("FFID", "MELRANEX");
                    }
                    else
                    {
                        // The folder path goes to FFID as stored, so saving again without changing
                        // the folder writes the same SPATH back.
                        HDNFFID.Set("FFID", dsSearchSet.Tables[0].Rows[0]["SPATH"].ToString());
                        string[] paths = Common.GetPath(Path.GetFileName(dsSearchSet.Tables[0].Rows[0]["SPATH"].ToString()), "N").Split('>');
                        // If Common.GetPath returns fewer than two '>' segments, paths[1] throws
                        // and the catch block takes over.
                        btnLookIn.Text = Resource.MelranexNode + "\\" + paths[1];
                    }
                    // SHOWCRITERIA is passed through untouched and saved back by FilldsSaveSearch.
                    HDNFFID.Set("SHOWCRITERIA", dsSearchSet.Tables[0].Rows[0]["SHOWCRITERIA"].ToString());
                    if (dsSearchSet.Tables[0].Rows[0]["OWNERID"] != DBNull.Value)
                    {
                        // An owner of "-1" is resolved to the current user's ID, so a search saved
                        // that way shows whoever opens it as the owner. A null owner selects the
                        // blank entry.
                        if (dsSearchSet.Tables[0].Rows[0]["OWNERID"].ToString() == "-1")
                        { cmbOwner.Value = clsAppSetting.ApplicationSetting.UserID; }
                        else
                        {
                            cmbOwner.Value = dsSearchSet.Tables[0].Rows[0]["OWNERID"];
                        }
                    }
                    else
                    {
                        cmbOwner.Value = "";
                    }
                    // CHECKEDBY follows the same rules as OWNERID: "-1" means the current user,
                    // null means the blank entry.
                    if (dsSearchSet.Tables[0].Rows[0]["CHECKEDBY"] != DBNull.Value)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["CHECKEDBY"].ToString() == "-1")
                        { cmbCheckout.Value = clsAppSetting.ApplicationSetting.UserID; }
                        else
                        {
                            cmbCheckout.Value = dsSearchSet.Tables[0].Rows[0]["CHECKEDBY"];
                        }
                    }
                    else
                    {
                        cmbCheckout.Value = "";
                    }
                    // A non-null FILEMODE is what marks a saved search as having a date filter.
                    if (dsSearchSet.Tables[0].Rows[0]["FILEMODE"] != DBNull.Value)
                    { chkDate.Checked = true; }
                    else { chkDate.Checked = false; }
                    // The search numbered "SS0005" skips the stored dates: both ends are set to
                    // yesterday, the day count to 0, and only FILEMODE is taken from the record.
                    if (SID != "SS0005")
                    {
                        // An empty FROM_DT leaves the from-date radio unchecked and puts today in
                        // the picker as a starting value.
                        if (dsSearchSet.Tables[0].Rows[0]["FROM_DT"].ToString() == "")
                        {
                            dtFrom.Value = DateTime.Now.Date; }
                        else
                        {
                            string[] from_dt = dsSearchSet.Tables[0].Rows[0]["FROM_DT"].ToString().Split('/');
                            // MM/DD/YYYY splits on '/' into month, day and year at indices 0, 1
                            // and 2. Splitting the year on a space drops any time text after it;
                            // for example, "MM/DD/YYYY 00:00" gives year YYYY.
                            DateTime fromdate = new DateTime(Convert.ToInt32(from_dt[2].Split(' ')[0]), Convert.ToInt32(from_dt[0]), Convert.ToInt32(from_dt[1]));
                            dtFrom.Value = fromdate;
                            chkFrom.Checked = true;
                            dtFrom.ClientEnabled = true;
                            lblThrough.ClientEnabled = true;
                            dtThrough.ClientEnabled = true;
                        }
                        if (dsSearchSet.Tables[0].Rows[0]["THROUGH_DT"].ToString() == "") { dtThrough.Value = DateTime.Now.Date; }
                        else
                        {
                            string[] through_dt = dsSearchSet.Tables[0].Rows[0]["THROUGH_DT"].ToString().Split('/');
                            DateTime todate = new DateTime(Convert.ToInt32(through_dt[2].Split(' ')[0]), Convert.ToInt32(through_dt[0]), Convert.ToInt32(through_dt[1]));
                            dtThrough.Value = todate;
                        }
                        if (dsSearchSet.Tables[0].Rows[0]["FILEMODE"] != DBNull.Value)
                        { cmbDateMode.Value = dsSearchSet.Tables[0].Rows[0]["FILEMODE"]; }
                        // A non-empty DAYS switches to the "in the last N days" mode and unchecks
                        // the from-date radio, even if FROM_DT also filled it above.
                        if (!string.IsNullOrEmpty(dsSearchSet.Tables[0].Rows[0]["DAYS"].ToString()))
                        {
                            chkInthelast.Checked = true;
                            chkFrom.Checked = false;
                            spnDate.Value = dsSearchSet.Tables[0].Rows[0]["DAYS"];
                            chkInthelast.ClientEnabled = true;
                            spnDate.ClientEnabled = true;
                        }
                    }
                    else if (SID == "SS0005")
                    {
                        chkFrom.Checked = true;
                        dtFrom.ClientEnabled = true;
                        lblThrough.ClientEnabled = true;
                        dtThrough.ClientEnabled = true;
                        //hardcoding to default values to "between"
                        dtFrom.Value = Convert.ToDateTime(DateTime.Today.AddDays(-1));
                        dtThrough.Value = Convert.ToDateTime(DateTime.Today.AddDays(-1));
                        spnDate.Value = 0;
                        cmbDateMode.Value = dsSearchSet.Tables[0].Rows[0]["FILEMODE"].ToString();
                    }
                    // Size filter controls are enabled here when a size mode was saved; the mode
                    // and size values themselves are restored after the flag block.
                    if (!string.IsNullOrEmpty(dsSearchSet.Tables[0].Rows[0]["SIZEMODE"].ToString()))
                    {
                        chkSize.Checked = true;
                        cmbsize.ClientEnabled = true;
                        spnSize.ClientEnabled = true;
                        lblSize.ClientEnabled = true;
                    }
                    else
                    {
                        chkSize.Checked = false;
                    }
                    // A saved flag is restored by its name text, the same text FilldsSaveSearch
                    // saves from the combo.
                    if (dsSearchSet.Tables[0].Rows[0]["FLAGNAME"] != DBNull.Value)
                    {  
                        cmbFlag.ClientEnabled = true;
                        lblFlag.ClientEnabled = true;
                        chkFlag.Checked = true;
                        cmbFlag.Value = dsSearchSet.Tables[0].Rows[0]["FLAGNAME"].ToString(); ;
                    }
                    else
                    {
                        chkFlag.Checked = false;
                        cmbFlag.SelectedIndex = -1;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["SIZEMODE"] != DBNull.Value)
                    { cmbsize.Value = dsSearchSet.Tables[0].Rows[0]["SIZEMODE"]; }
                    if (dsSearchSet.Tables[0].Rows[0]["FSIZE"] != DBNull.Value)
                    { spnSize.Value = dsSearchSet.Tables[0].Rows[0]["FSIZE"]; }
                    // VERSION is the saved index of the version radio list, 0 or 1 as
                    // FilldsSaveSearch writes it.
                    rdgVersions.SelectedIndex = Convert.ToInt32(dsSearchSet.Tables[0].Rows[0]["VERSION"]);
                    // SRCH_IN_CURNT_FOLDER and ARCHIVED are bit values; null counts as unchecked.
                    if (dsSearchSet.Tables[0].Rows[0]["SRCH_IN_CURNT_FOLDER"] != DBNull.Value)
                    {
                        if (!Convert.ToBoolean(dsSearchSet.Tables[0].Rows[0]["SRCH_IN_CURNT_FOLDER"]))
                        {
                            chkcrntfolder.Checked = false;
                        }
                        else
                        {
                            chkcrntfolder.Checked = true;
                        }
                    }
                    else
                    {
                        chkcrntfolder.Checked =false;
                    }
                    if (dsSearchSet.Tables[0].Rows[0]["ARCHIVED"] != DBNull.Value)
                    {
                        if (!Convert.ToBoolean(dsSearchSet.Tables[0].Rows[0]["ARCHIVED"]))
                        {
                            chkArchive.Checked = false;
                        }
                        else
                        {
                            chkArchive.Checked = true;
                        }
                    }
                    else
                    {
                        chkArchive.Checked = false;
                    }
                    // Any SPROFILE other than "0" turns on profile search. hf is reset to Any with
                    // TEXT, then SetProfileSearch rebuilds the grid from the second table and
                    // leaves hf holding the last condition's values.
                    if (dsSearchSet.Tables[0].Rows[0]["SPROFILE"].ToString() != "0")
                    {
                        chkProfileSearch.Checked = true;
                        gvprofile.Enabled = true;
                        rdgProfileProp.ClientEnabled = true;
                        btnProfCond.ClientEnabled = true;
                        hf.Remove("DATATYPE");
                        hf.Remove("PROPERTYVALUE");
                        hf.Remove("PROFILENAME");
                        hf.Remove("PROPERTYNAME");
                        hf.Set("PROFILENAME", "-99");
                        hf.Set("PROPERTYNAME", "-99");
                        hf.Set("DATATYPE", "TEXT");
                        SetProfileSearch(dsSearchSet.Tables[1], "");
                    }
                    else
                    {
                        chkProfileSearch.Checked = false;
                        gvprofile.Enabled = false;
                    }
                    // SFOLDERFILE holds the file/folder combo index "0" to "2"; null or other
                    // values leave the default.
                    if (dsSearchSet.Tables[0].Rows[0]["SFOLDERFILE"] != DBNull.Value)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["SFOLDERFILE"].ToString() == "0")
                        {
                            cmbfilefolder.SelectedIndex = 0;
                        }
                        else if (dsSearchSet.Tables[0].Rows[0]["SFOLDERFILE"].ToString() == "1")
                        {
                            cmbfilefolder.SelectedIndex = 1;
                        }
                        else if (dsSearchSet.Tables[0].Rows[0]["SFOLDERFILE"].ToString() == "2")
                        {
                            cmbfilefolder.SelectedIndex = 2;
                        }
                    }
                    // Runs after every checkbox is set, so the dependent date, size, flag and
                    // version controls match the restored checks.
                    Enable_Disable();
                    txtAdvSearch.Focus();
                }
                else
                {
                    // Other search types carry less: "Y" in SFNAME turns on the file-name,
                    // description, version-note and note options together, and the folder is
                    // always reset to the vault root.
                    if (dsSearchSet.Tables[0].Rows[0]["SFNAME"].ToString() == "Y")
                    {
                        chkFlName.Checked = true;
                        chkDesc.Checked = true;
                        chkVerNote.Checked = true;
                        rdgVersions.ClientEnabled = true;
                        rdgVersions.SelectedIndex = 0;
                        chkNotes.Checked = true;
                    }
                    else
                    {
                        chkFlName.Checked = false;
                        chkDesc.Checked = false;
                        chkVerNote.Checked = false;
                        rdgVersions.ClientEnabled = false;
                        rdgVersions.SelectedIndex = 0;
                        chkNotes.Checked = false;
                    }
                    hdnfldname.Set("NAME", dsSearchSet.Tables[0].Rows[0]["SSNAME"].ToString());
                    hdnfldname.Set("SECURITY", dsSearchSet.Tables[0].Rows[0]["SECURITY"].ToString());
                    btnLookIn.Text = Resource.MelranexNode;
                    HDNFFID.Set("FFID", "MELRANEX");
                    if (dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"] != DBNull.Value)
                    {
                        txtAdvSearch.Text = dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                    }
                    else { txtAdvSearch.Text = ""; }
                    if (dsSearchSet.Tables[0].Rows[0]["SCONT"].ToString() == "Y")
                    {
                        chkContentSrch.Checked = true;
                    }
                    else { 
                        chkContentSrch.Checked = false;
                    }
                    // An SPROFILE of "1" becomes a single Any/Any condition whose value is the
                    // saved search text, replacing whatever the grid held.
                    if (dsSearchSet.Tables[0].Rows[0]["SPROFILE"].ToString() == "1")
                    {
                        rdgProfileProp.SelectedIndex = 1;
                        chkProfileSearch.Checked = true;
                        rdgProfileProp.ClientEnabled = true;
                        btnProfCond.ClientEnabled = true;
                        gvprofile.Enabled = true;
                        dtSearchProfile.Rows.Clear();
                        hf.Remove("DATATYPE");
                        hf.Remove("PROPERTYVALUE");
                        hf.Remove("PROFILENAME");
                        hf.Remove("PROPERTYNAME");
                        hf.Set("PROFILENAME", "-99");
                        hf.Set("PROPERTYNAME", "-99");
                        hf.Set("DATATYPE", "TEXT");
                        DataRow dr = dtSearchProfile.NewRow();
                        dr["ID"] = 1;
                        dr["CONDITION"] = "";
                        dr["PROFILENAME"] = Resource.Search_Any;
                        dr["PROFILEID"] = "-99";
                        dr["PROPERTYNAME"] = Resource.Search_Any;
                        dr["PROPERTYID"] = "-99";
                        dr["CRITERIA"] = Resource.Search_Crit_IS;
                        dr["DATATYPE"] = "";
                        dr["PROPERTYVALUE"] = dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                        ID = 1;
                        dtSearchProfile.Rows.Add(dr);
                        dtSearchProfile.AcceptChanges();
                        Session["SearchProfile"] = dtSearchProfile;
                        gvprofile.AutoGenerateColumns = false;
                        gvprofile.DataSource = dtSearchProfile;
                        gvprofile.DataBind();
                        gvprofile.Enabled = true;
                    }
                    else
                    {
                        chkProfileSearch.Checked = false;
                        // Without profile search the grid is unbound and the field is cleared;
                        // Session["SearchProfile"] is not changed here.
                        dtSearchProfile = null;
                        gvprofile.DataSource = null;
                        gvprofile.Enabled = false;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Rebuilds dtSearchProfile from stored profile rows that have PROFILEID, PROFILENAME,
        /// PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYVALUE, CRITERIA, CONDITION and WITHABOVE
        /// columns. It also turns the stored forms back into what the grid shows: "000000" becomes
        /// Any, and user-group IDs become full names. The second parameter is not read.
        /// </summary>
        private void SetProfileSearch(DataTable dtsrchprofile, string str)
        {
            dtSearchProfile.Rows.Clear();
            if (objDB != null)
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            for (int i = 0; i <= dtsrchprofile.Rows.Count - 1; i++)
            {
                // A condition whose value is the text "Empty" stands alone, so the main text,
                // date, size, flag and option filters are unchecked and locked, as in
                // Enable_Disable_emptySearch(0).
                if (dtsrchprofile.Rows[i]["PROPERTYVALUE"].ToString() == "Empty")
                {
                    txtAdvSearch.Text = "";
                    txtAdvSearch.ClientEnabled = false;
                    rdgAdvSearch.ClientEnabled = false;
                    chkDate.Checked = false;
                    chkDate.ClientEnabled = false;
                    chkVerNote.Checked = false;
                    chkVerNote.ClientEnabled = false;
                    chkSize.Checked = false;
                    chkSize.ClientEnabled = false;
                    chkFlag.Checked = false;
                    chkFlag.ClientEnabled = false;
                    chkFrom.Checked = false;
                    chkFrom.ClientEnabled = false;
                    chkFlName.Checked = false;
                    chkFlName.ClientEnabled = false;
                    chkDesc.Checked = false;
                    chkDesc.ClientEnabled = false;
                    chkContentSrch.Checked = false;
                    chkContentSrch.ClientEnabled = false;
                    chkNotes.Checked = false;
                    chkNotes.ClientEnabled = false;
                    chkVerNote.Checked = false;
                    chkVerNote.ClientEnabled = false;
                    rdgVersions.ClientEnabled = false;
                }
                DataRow dr = dtSearchProfile.NewRow();
                // The AND/OR radio is taken from the first row's WITHABOVE only; FilldsSaveSearch
                // writes the same WITHABOVE on every row.
                if (i == 0)
                {
                    if (dtsrchprofile.Rows[i]["WITHABOVE"].ToString().Trim().ToUpper(Common.getculture()) == "OR")
                    { rdgProfileProp.SelectedIndex = 1; }
                    else { rdgProfileProp.SelectedIndex = 0; }
                }
                // hf is cleared for every row and then set from it, so after the loop hf describes
                // the last condition. The profile and property keys are set only when that row has
                // a real profile or property.
                hf.Remove("DATATYPE");
                hf.Remove("PROPERTYVALUE");
                hf.Remove("PROFILENAME");
                hf.Remove("PROPERTYNAME");
                // IDs restored here start at 0, while seeded and refine rows start at 1;
                // btnProfCond_Click only needs the last ID to be the largest.
                dr["ID"] = i;
                dr["CONDITION"] = dtsrchprofile.Rows[i]["CONDITION"].ToString();
                // "", "000000" and "-99" all mean no profile. FilldsSaveSearch saves Any as
                // "000000", and this turns it back into the grid's "-99" and the Any text.
                if (dtsrchprofile.Rows[i]["PROFILEID"].ToString() == "" || dtsrchprofile.Rows[i]["PROFILEID"].ToString() == "000000" || dtsrchprofile.Rows[i]["PROFILEID"].ToString() == "-99")
                {
                    dr["PROFILENAME"] = Resource.Search_Any;
                    dr["PROFILEID"] = "-99";
                }
                else
                {
                    dr["PROFILENAME"] = dtsrchprofile.Rows[i]["PROFILENAME"].ToString();
                    dr["PROFILEID"] = dtsrchprofile.Rows[i]["PROFILEID"].ToString();
                    hf.Set("PROFILENAME", dr["PROFILEID"].ToString());
                }
                if (dtsrchprofile.Rows[i]["PROPERTYID"].ToString() == "" || dtsrchprofile.Rows[i]["PROPERTYID"].ToString() == "-99")
                {
                    dr["PROPERTYID"] = "-99";
                    dr["PROPERTYNAME"] = Resource.Search_Any;
                }
                else
                {
                    dr["PROPERTYID"] = dtsrchprofile.Rows[i]["PROPERTYID"].ToString();
                    dr["PROPERTYNAME"] = dtsrchprofile.Rows[i]["PROPERTYNAME"].ToString();
                    hf.Set("PROPERTYNAME", dr["PROPERTYID"].ToString());
                }
                dr["CRITERIA"] = dtsrchprofile.Rows[i]["CRITERIA"].ToString();
                dr["PROPERTYVALUE"] = dtsrchprofile.Rows[i]["PROPERTYVALUE"].ToString();
                if (dtsrchprofile.Rows[i]["DATATYPE"].ToString() != "") 
                {
                    // STATIC properties are edited as TEXT. An empty DATATYPE leaves the column
                    // null, and hf then gets an empty string.
                    if (dtsrchprofile.Rows[i]["DATATYPE"].ToString().ToUpper(Common.getculture()) == "STATIC")
                    {
                        dr["DATATYPE"] = "TEXT";
                    }
                    else
                    {
                        dr["DATATYPE"] = dtsrchprofile.Rows[i]["DATATYPE"].ToString();
                    }
                }
                hf.Set("DATATYPE", dr["DATATYPE"].ToString());
                // For user-group properties the stored value is a user ID. The grid shows that
                // user's FULLNAME instead, and FilldsSaveSearch looks the shown name up again when
                // saving.
                if (dtsrchprofile.Rows[i]["DATATYPE"].ToString().ToUpperInvariant() == "USERGROUP"
                && dtsrchprofile.Rows[i]["PROPERTYVALUE"].ToString() != "")
                {
                    string fullname = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dtsrchprofile.Rows[i]["PROPERTYVALUE"].ToString().Replace("'", "''") + "'", false).ToString();
                    dr["PROPERTYVALUE"] = fullname;
                }
                

                dtSearchProfile.Rows.Add(dr);
            }
            // The connection opened above is closed here rather than in a finally block, so an
            // exception in the loop leaves it to Page_Load's cleanup.
            objDB.closeConnection();
            objDB.Dispose();
            dtSearchProfile.AcceptChanges();
            Session["SearchProfile"] = dtSearchProfile;
            gvprofile.DataSource = dtSearchProfile;
            gvprofile.DataBind();
        }
        /// <summary>
        /// Decides whether the profile grid adds a usable condition. It is true when profile search
        /// is off, false when it is on with no rows, and otherwise false only when the first row is
        /// still Any/Any/Any. Rows after the first are not checked.
        /// </summary>
        private bool Valid_Profile_Search()
        {
            try
            {
                if (chkProfileSearch.Checked && gvprofile.VisibleRowCount == 0)
                {
                    return false;
                }
                else if (chkProfileSearch.Checked && gvprofile.VisibleRowCount >= 1)
                {
                    if ((gvprofile.GetRowValues(0, "PROFILEID").ToString() == "-99") && gvprofile.GetRowValues(0, "PROPERTYID").ToString() == "-99" && gvprofile.GetRowValues(0, "PROPERTYVALUE").ToString() == Resource.Search_Any)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
                else if (!chkProfileSearch.Checked)
                {
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
        /// <summary>
        /// Checks that the search has at least one criterion. It first applies the "Empty" rule,
        /// which clears the main filters whenever any grid row's value is "Empty", so text cleared
        /// that way no longer counts as a criterion.
        /// </summary>
        private bool Valid_search()
        {
            try
            {
                if (chkProfileSearch.Checked && gvprofile.VisibleRowCount >= 1)
                {
                    for (short i = 0; i < gvprofile.VisibleRowCount; i++)
                    {
                        if (gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString() == "Empty")
                        {
                            txtAdvSearch.Text = "";
                            chkDate.Checked = false;
                            chkVerNote.Checked = false;
                            chkSize.Checked = false;
                            chkFlag.Checked = false;
                            chkFrom.Checked = false;
                            chkFlName.Checked = false;
                            chkDesc.Checked = false;
                            chkContentSrch.Checked = false;
                            chkNotes.Checked = false;
                            chkVerNote.Checked = false;
                            rdgVersions.Enabled = false;
                        }
                    }
                }
                // The search is refused only when every criterion is missing: no text, size, flag
                // or date, no checkout value, an owner of "" and no usable profile condition. Any
                // one of these lets it run.
                if (txtAdvSearch.Text.Trim() == "" && !chkSize.Checked && !chkFlag.Checked && !chkDate.Checked && cmbCheckout.Value == null && cmbOwner.Value == "" && !Valid_Profile_Search())
                {
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
        #endregion
        #region Events
        /// <summary>
        /// Runs the search from the current form. An open grid edit stops it, because the edited
        /// values are not in the table until gvprofile_RowUpdating saves them.
        /// </summary>
        protected void btnSearch_Click(object sender, EventArgs e)
        {
            try
            {
                if (gvprofile.IsEditing)
                {
                    return;
                }
                if (!Valid_search()) { return; }
                EvlaVia.Classes.Search objSearch = new Classes.Search();
                // CreateSaveSearch gives an empty definition with SAVESEARCH and SSPROFILE tables,
                // which FilldsSaveSearch must fill before Advance_Search_Execute reads it.
                dsSaveSearch = objSearch.CreateSaveSearch();
                FilldsSaveSearch();
                objSearch.StrCalledFrom = Classes.Search.ECalledFrom.FromEvlaVia;
                DataSet ds = objSearch.Advance_Search_Execute(null, dsSaveSearch);
                dtAdvSearch = objSearch.FillMainGrid(ds);
                // The result table goes to the main page through the session. The definition is
                // kept too, so opening this page again with SID "R" can refill the form from it.
                Session["DTSEARCH"] = dtAdvSearch;
                Session["DSSAVESEARCH"] = dsSaveSearch;
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.btnSearch, this.GetType(), "", "window.UpdateMain()", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Turns the form into one SAVESEARCH row plus one SSPROFILE row for each grid condition
        /// that is not all Any. It writes into the dsSaveSearch field, so callers must create that
        /// dataset first.
        /// </summary>
        private void FilldsSaveSearch()
        {
            DataRow dr = dsSaveSearch.Tables["SAVESEARCH"].NewRow();
            // SSNO and SSNAME stay null; btnSaveSearch_Click sends SID and the stored name as
            // separate values.
            dr["SSNO"] = DBNull.Value;
            dr["SSNAME"] = DBNull.Value;
            // The radio index is saved as is, and FillAdvanceSaveSearch maps it straight back to
            // SelectedIndex.
            dr["CONDFLG"] = rdgAdvSearch.SelectedIndex;
            if (chkFlName.Checked)
            {
                dr["SFNAME"] = "Y";
            }
            else
            {
                dr["SFNAME"] = "N";
            }
            if (chkDesc.Checked)
            {
                dr["SDESC"] = "Y";
            }
            else
            {
                dr["SDESC"] = "N";
            }
            if (chkContentSrch.Checked)
            {
                dr["SCONT"] = "Y";
            }
            else
            {
                dr["SCONT"] = "N";
            }
            if (chkVerNote.Checked)
            {
                dr["SVERSION"] = "Y";
            }
            else
            {
                dr["SVERSION"] = "N";
            }
            if (chkNotes.Checked)
            {
                dr["SNOTE"] = "Y";
            }
            else
            {
                dr["SNOTE"] = "N";
            }
            // The FFID hidden field holds either the literal "MELRANEX" or a folder path.
            // Comparing it, case-insensitively, to the MelranexNode resource text decides whether
            // the whole vault is meant, which is saved as "Melranex".
            if (HDNFFID.Get("FFID").ToString().ToUpperInvariant() == Resource.MelranexNode.ToUpperInvariant())
            {
                dr["SPATH"] = "Melranex";
            }
            else
            {
                dr["SPATH"] = HDNFFID.Get("FFID").ToString();
            }
            dr["FILECREATED"] = DBNull.Value;
            // The checkout value is saved as text: the blank entry gives "", and the "all" entry
            // gives "000000".
            if (cmbCheckout.Value != null)
            { 
                dr["CHECKEDBY"] = cmbCheckout.Value.ToString(); 
            }
            else
            {
                dr["CHECKEDBY"] = DBNull.Value;
            }
            // With the from-date radio, both ends are written as unpadded month/day/year text,
            // which btnSaveSearch_Click splits on '/'. For example, month 3, day 7 gives
            // "3/7/YYYY". DAYS is left unset on that path, and the dates are left unset on the
            // day-count path.
            if (chkDate.Checked)
            {
                if (chkFrom.Checked)
                {
                    if (dtFrom.Value == null || string.IsNullOrEmpty(dtFrom.Value.ToString()))
                    {
                        dr["FROM_DT"] = DBNull.Value;
                    }
                    else
                    {
                        dr["FROM_DT"] = Convert.ToDateTime(dtFrom.Value).Month.ToString() + '/' + Convert.ToDateTime(dtFrom.Value).Day.ToString() + '/' + Convert.ToDateTime(dtFrom.Value).Year.ToString();
                    }
                    if (dtThrough.Value == null)
                    {
                        dr["THROUGH_DT"] = DBNull.Value;
                    }
                    else
                    {
                        dr["THROUGH_DT"] = Convert.ToDateTime(dtThrough.Value).Month.ToString() + '/' + Convert.ToDateTime(dtThrough.Value).Day.ToString() + '/' + Convert.ToDateTime(dtThrough.Value).Year.ToString();
                    }

                }
                else if (chkInthelast.Checked)
                {
                    dr["DAYS"] = spnDate.Value;
                }
                // FILEMODE is set whenever the date filter is checked; FillAdvanceSaveSearch uses
                // a non-null FILEMODE as its sign that a date filter exists.
                dr["FILEMODE"] = cmbDateMode.Text;
            }
            else
            {
                dr["FROM_DT"] = DBNull.Value;
                dr["THROUGH_DT"] = DBNull.Value;
                dr["FILEMODE"] = DBNull.Value;
                dr["DAYS"] = DBNull.Value;
            }
            if (chkSize.Checked)
            {
                dr["SIZEMODE"] = cmbsize.Text;
                dr["FSIZE"] = spnSize.Value;
            }
            else
            {
                dr["SIZEMODE"] = DBNull.Value;
                dr["FSIZE"] = DBNull.Value;
            }
            // The owner combo value is saved as chosen; the blank entry gives "" rather than null.
            if (cmbOwner.Value != null)
            { dr["OWNERID"] = cmbOwner.Value; }
            else
            {
                dr["OWNERID"] = DBNull.Value;
            }
            dr["SFOLDERFILE"] = cmbfilefolder.SelectedIndex;
            // SPROFILE becomes "1" only when at least one row is not all Any. If every row is Any,
            // SPROFILE is never set on this path, and btnSaveSearch_Click then sends null profile
            // columns.
            if (chkProfileSearch.Checked)
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                for (int i = 0; i <= gvprofile.VisibleRowCount - 1; i++)
                {
                    if (gvprofile.GetRowValues(i, "PROFILENAME").ToString() != Resource.Search_Any ||
                        gvprofile.GetRowValues(i, "PROPERTYNAME").ToString() != Resource.Search_Any ||
                        gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString() != Resource.Search_Any)
                    {
                        dr["SPROFILE"] = "1";
                        DataRow dr1;
                        dr1 = dsSaveSearch.Tables["SSPROFILE"].NewRow();
                        dr1["SSNO"] = DBNull.Value;
                        dr1["CONDITION"] = gvprofile.GetRowValues(i, "CONDITION");
                        // Any profile (ID "-99" or empty) is saved as "000000" in both the ID and
                        // the name; SetProfileSearch turns "000000" back into Any.
                        dr1["PROFILEID"] = (gvprofile.GetRowValues(i, "PROFILEID").ToString() == "-99" | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROFILEID").ToString())) ? "000000" : gvprofile.GetRowValues(i, "PROFILEID").ToString();
                        dr1["PROFILENAME"] = (gvprofile.GetRowValues(i, "PROFILEID").ToString() == "-99" | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROFILEID").ToString())) ? "000000" : gvprofile.GetRowValues(i, "PROFILENAME").ToString();
                        // An Any property is saved as null for both ID and name.
                        dr1["PROPERTYID"] = (gvprofile.GetRowValues(i, "PROPERTYID").ToString() == "-99" | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROPERTYID").ToString())) ? null : gvprofile.GetRowValues(i, "PROPERTYID").ToString();
                        dr1["PROPERTYNAME"] = (gvprofile.GetRowValues(i, "PROPERTYID").ToString() == "-99" | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROPERTYID").ToString())) ? null : gvprofile.GetRowValues(i, "PROPERTYNAME").ToString();
                        dr1["DATATYPE"] = gvprofile.GetRowValues(i, "DATATYPE");
                        // User-group values are shown as names, so the name is turned back into an
                        // ID. The property's DYNAMIC_TAGS go to DBO.IDX_USERGROUP_STRING, and the
                        // row whose NAME matches supplies the ID. No match saves "".
                        if (gvprofile.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP" && dr1["PROPERTYID"]!= null)
                        {
                            if (gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString() == Resource.Search_Any | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString()))
                            { dr1["PROPERTYVALUE"] = null; }
                            else
                            {
                                string tag = objDB.cmdExecuteScalar("SELECT DYNAMIC_TAGS FROM PROPERTIES WHERE PROPERTYID='" + dr1["PROPERTYID"].ToString().Replace("'", "''") + "'",false).ToString();
                                DataRow[] dr2 = objDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + tag.Replace("'", "''") + "')").Select("NAME='" + gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString().Replace("'", "''") + "'");
                                if (dr2.Count() > 0)
                                {
                                    dr1["PROPERTYVALUE"] = dr2[0]["ID"].ToString();
                                }
                                else
                                {
                                    dr1["PROPERTYVALUE"] = "";
                                }
                            }
                        }
                        else
                        {
                            dr1["PROPERTYVALUE"] = (gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString() == Resource.Search_Any | string.IsNullOrEmpty(gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString())) ? null : gvprofile.GetRowValues(i, "PROPERTYVALUE").ToString();
                        }
                        dr1["CRITERIA"] = gvprofile.GetRowValues(i, "CRITERIA");
                        // The AND/OR radio applies to the whole group, so every saved condition
                        // row gets the same WITHABOVE.
                        if (rdgProfileProp.SelectedIndex == 0)
                        {
                            dr1["WITHABOVE"] = "AND";
                        }
                        else
                        {
                            dr1["WITHABOVE"] = "OR";
                        }
                        dsSaveSearch.Tables["SSPROFILE"].Rows.Add(dr1);
                    }
                }
                objDB.closeConnection();
                objDB.Dispose();
            }
            else
            {
                dr["SPROFILE"] = "0";
            }
            // VERSION is saved as the version radio index only while version notes are searched;
            // otherwise it is 0.
            if (chkVerNote.Checked)
            {
                if (rdgVersions.SelectedIndex == 0)
                {
                    dr["VERSION"] = 0;
                }
                else
                {
                    dr["VERSION"] = 1;
                }
            }
            else
            {
                dr["VERSION"] = 0;
            }
            if (chkFlag.Checked)
            {
                // The flag is saved by its display text, which FillAdvanceSaveSearch gives back to
                // the flag combo.
                dr["FLAGNAME"] = cmbFlag.Text.ToString();
            }
            else
            {
                dr["FLAGNAME"] = DBNull.Value;
            }
            dr["SEARCHTEXT"] = txtAdvSearch.Text.Trim();
            // Always "1", the type that FillAdvanceSaveSearch restores in full.
            dr["TYPEOFSEARCH"] = "1";
            dr["SHOWCRITERIA"] = HDNFFID.Get("SHOWCRITERIA").ToString();
            dr["SRCH_IN_CURNT_FOLDER"] = chkcrntfolder.Checked;
            dr["ARCHIVED"] = chkArchive.Checked;
            dr["SEARCHTAB"] = "WEBMAIN";
            dsSaveSearch.Tables["SAVESEARCH"].Rows.Add(dr);
        }
        /// <summary>
        /// Adds a new condition row and opens it for editing. If the grid has one row that is still
        /// Any/Any/Any, that row is edited instead, so no second empty row appears.
        /// </summary>
        protected void btnProfCond_Click(object sender, EventArgs e)
        {
            int Count = gvprofile.VisibleRowCount;
            if (Count == 1)
            {
                if (gvprofile.GetRowValues(Count - 1, "PROFILENAME").ToString() != Resource.Search_Any ||
                   gvprofile.GetRowValues(Count - 1, "PROPERTYNAME").ToString() != Resource.Search_Any ||
                   gvprofile.GetRowValues(Count - 1, "PROPERTYVALUE").ToString() != Resource.Search_Any)
                {
                    // Grid values are copied into the table first, so the session copy keeps them
                    // when the new row is added.
                    UpdatedtSearchProfile();
                    DataRow dr = dtSearchProfile.NewRow();
                    // The new ID is one more than the last row's ID; for example, rows with IDs 0
                    // and 1 give the new row ID 2.
                    ID = Convert.ToInt32(dtSearchProfile.Rows[dtSearchProfile.Rows.Count - 1]["ID"]);
                    dr["ID"] = ID + 1;
                    dr["CONDITION"] = Resource.Search_Cond_AND;
                    dr["PROFILENAME"] = Resource.Search_Any;
                    dr["PROFILEID"] = "-99";
                    dr["PROPERTYNAME"] = Resource.Search_Any;
                    dr["PROPERTYID"] = "-99";
                    dr["CRITERIA"] = Resource.Search_Crit_IS;
                    dr["DATATYPE"] = "";
                    dr["PROPERTYVALUE"] = Resource.Search_Any;
                    dtSearchProfile.Rows.Add(dr);
                    ID = ID + 1;
                    dtSearchProfile.AcceptChanges();
                    Session["SearchProfile"] = dtSearchProfile;
                    // The count is read after the row is added, so StartEdit opens the new last
                    // row.
                    var count = gvprofile.VisibleRowCount;
                    gvprofile.StartEdit(count - 1);
                    hf.Remove("DATATYPE");
                    hf.Remove("PROPERTYVALUE");
                    hf.Remove("PROFILENAME");
                    hf.Remove("PROPERTYNAME");
                    hf.Set("PROFILENAME", "-99");
                    hf.Set("PROPERTYNAME", "-99");
                    hf.Set("DATATYPE", "TEXT");
                    // Page_Load built the template before this click event ran, so the new
                    // Any/TEXT selection is copied into it here.
                    CustomEditFormTemplate template = (CustomEditFormTemplate)gvprofile.Templates.EditForm;
                    if (hf.Contains("DATATYPE"))
                        template.datatype = hf["DATATYPE"].ToString();
                    if (hf.Contains("PROPERTYNAME"))
                        template.propertyid = hf["PROPERTYNAME"].ToString();
                    if (hf.Contains("PROFILENAME"))
                        template.profileid = hf["PROFILENAME"].ToString();
                }
                else
                {
                    gvprofile.StartEdit(Count - 1);
                }
            }
            else
            {
                UpdatedtSearchProfile();
                DataRow dr = dtSearchProfile.NewRow();
                ID = Convert.ToInt32(dtSearchProfile.Rows[dtSearchProfile.Rows.Count - 1]["ID"]);
                dr["ID"] = ID + 1;
                dr["CONDITION"] = Resource.Search_Cond_AND;
                dr["PROFILENAME"] = Resource.Search_Any;
                dr["PROFILEID"] = "-99";
                dr["PROPERTYNAME"] = Resource.Search_Any;
                dr["PROPERTYID"] = "-99";
                dr["CRITERIA"] = Resource.Search_Crit_IS;
                dr["DATATYPE"] = "";
                dr["PROPERTYVALUE"] = Resource.Search_Any;
                dtSearchProfile.Rows.Add(dr);
                ID = ID + 1;
                dtSearchProfile.AcceptChanges();
                Session["SearchProfile"] = dtSearchProfile;
                var count = gvprofile.VisibleRowCount;
                gvprofile.StartEdit(count - 1);
                hf.Remove("DATATYPE");
                hf.Remove("PROPERTYVALUE");
                hf.Remove("PROFILENAME");
                hf.Remove("PROPERTYNAME");
                hf.Set("PROFILENAME", "-99");
                hf.Set("PROPERTYNAME", "-99");
                hf.Set("DATATYPE", "TEXT");
                CustomEditFormTemplate template = (CustomEditFormTemplate)gvprofile.Templates.EditForm;
                if (hf.Contains("DATATYPE"))
                    template.datatype = hf["DATATYPE"].ToString();
                if (hf.Contains("PROPERTYNAME"))
                    template.propertyid = hf["PROPERTYNAME"].ToString();
                if (hf.Contains("PROFILENAME"))
                    template.profileid = hf["PROFILENAME"].ToString();
            }
        }
        /// <summary>
        /// Copies the grid's visible values into dtSearchProfile by position, assuming grid row i
        /// is table row i. PROFILEID and PROPERTYID are not copied; the row-update handler keeps
        /// those.
        /// </summary>
        private void UpdatedtSearchProfile()
        {
            for (int i = 0; i < gvprofile.VisibleRowCount; i++)
            {
                dtSearchProfile.Rows[i]["CONDITION"] = gvprofile.GetRowValues(i, "CONDITION");
                dtSearchProfile.Rows[i]["PROFILENAME"] = gvprofile.GetRowValues(i, "PROFILENAME");
                dtSearchProfile.Rows[i]["PROPERTYNAME"] = gvprofile.GetRowValues(i, "PROPERTYNAME");
                dtSearchProfile.Rows[i]["CRITERIA"] = gvprofile.GetRowValues(i, "CRITERIA");
                dtSearchProfile.Rows[i]["DATATYPE"] = gvprofile.GetRowValues(i, "DATATYPE");
                dtSearchProfile.Rows[i]["PROPERTYVALUE"] = gvprofile.GetRowValues(i, "PROPERTYVALUE");
            }
            dtSearchProfile.AcceptChanges();
        }
        /// <summary>
        /// Saves an edited condition straight into dtSearchProfile, then cancels the grid's own
        /// update. Each editor is optional, and the value editors are tried in a fixed order: plain
        /// combo, date combo, spin, date spin, date edit, then user-group combo. The first one
        /// found sets the value and the data type.
        /// </summary>
        protected void gvprofile_RowUpdating(object sender, DevExpress.Web.Data.ASPxDataUpdatingEventArgs e)
        {
            try
            {
                ASPxGridView gv = (ASPxGridView)sender;
                // Rows.Find uses the ID primary key set when the table was built.
                DataRow row = dtSearchProfile.Rows.Find(e.Keys[0]);

                ASPxComboBox comboBoxEditor = (ASPxComboBox)gv.FindEditFormTemplateControl("ConditionEditor");
                if (comboBoxEditor != null)
                {
                    // The first visible condition has no AND/OR before it, so its CONDITION is
                    // always saved blank.
                    if (gv.EditingRowVisibleIndex != 0)
                    {
                        row["CONDITION"] = comboBoxEditor.Text.ToString();
                    }
                    else
                    {
                        row["CONDITION"] = "";
                    }
                }

                ASPxComboBox comboBoxEditor1 = (ASPxComboBox)gv.FindEditFormTemplateControl("ProfileEditor");
                if (comboBoxEditor1 != null)
                {
                    // An empty selection is stored as the Any pair ("-99" and the Any text), the
                    // form the rest of the page tests for.
                    if (comboBoxEditor1.Value == null || comboBoxEditor1.Value.ToString() == "")
                    {
                        row["PROFILEID"] = "-99";
                        row["PROFILENAME"] = Resource.Search_Any;
                    }
                    else
                    {
                        row["PROFILEID"] = comboBoxEditor1.Value.ToString();
                        row["PROFILENAME"] = comboBoxEditor1.Text.ToString();
                    }
                }
                ASPxComboBox comboBoxEditor2 = (ASPxComboBox)gv.FindEditFormTemplateControl("PropertyEditor");
                if (comboBoxEditor2 != null)
                {
                    if (comboBoxEditor2.Value == null || comboBoxEditor2.Value.ToString() == "")
                    {
                        row["PROPERTYID"] = "-99";
                        row["PROPERTYNAME"] = Resource.Search_Any;
                    }
                    else
                    {
                        row["PROPERTYNAME"] = comboBoxEditor2.Text.ToString();
                        row["PROPERTYID"] = comboBoxEditor2.Value.ToString();

                    }
                }
                ASPxComboBox comboBoxEditor3 = (ASPxComboBox)gv.FindEditFormTemplateControl("CriteriaEditor");
                if (comboBoxEditor3 != null)
                {
                    string crt = comboBoxEditor3.Text.ToString();
                    row["CRITERIA"] = crt;
                }
                ASPxEdit Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueCombo");
                if (Value != null)
                {
                    string valusForCombo;
                    if (Value.Value != null)
                    {
                        valusForCombo = Value.Value.ToString();
                    }
                    else
                    {
                        valusForCombo = "";
                    }
                    // An empty value or "-99" from the combo means Any and sets TEXT.
                    if (valusForCombo == "" || valusForCombo == "-99")
                    {
                        row["PROPERTYVALUE"] = Resource.Search_Any;
                        row["DATATYPE"] = "TEXT";
                    }
                    else
                    {
                        row["PROPERTYVALUE"] = valusForCombo;
                        // For properties whose ID starts with "PR", the real data type is read
                        // from PROPERTIES and upper-cased; other choices are treated as TEXT.
                        if (row["PROPERTYID"].ToString().StartsWith("PR"))
                        {
                            objDB = new clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();
                            string type = objDB.cmdExecuteScalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYID='" + row["PROPERTYID"].ToString().Replace("'", "''") + "'", false).ToString();
                            objDB.closeConnection();
                            row["DATATYPE"] = type.ToUpperInvariant();
                        }
                        else
                        {
                            row["DATATYPE"] = "TEXT";
                        }
                    }
                    // In the plain-combo case a criterion of "=" is stored as "IS".
                    if (row["CRITERIA"].ToString() == "=")
                    {
                        row["CRITERIA"] = "IS";
                    }
                }
                if (Value == null)
                {
                    Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueDateCombo");
                    if (Value != null)
                    {
                        string valusForCombo;
                        if (Value.Value != null)
                        {
                            valusForCombo = Value.Value.ToString();
                        }
                        else
                        {
                            valusForCombo = "";
                        }
                        if (valusForCombo == "" || valusForCombo == "-99")
                        {
                            row["PROPERTYVALUE"] = Resource.Search_Any;
                            row["DATATYPE"] = "DATE";
                        }
                        else
                        {
                            row["PROPERTYVALUE"] = valusForCombo;
                            row["DATATYPE"] = "DATE";
                        }
                    }
                }
                if (Value == null)
                {
                    Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueSpinEdit");
                    if (Value != null)
                    {
                        string valusForSpinEdit = Value.Value.ToString();
                        if (valusForSpinEdit == "")
                        {
                            row["PROPERTYVALUE"] = Resource.Search_Any;
                            row["DATATYPE"] = "NUMERIC";
                        }
                        else
                        {
                            row["PROPERTYVALUE"] = valusForSpinEdit;
                            row["DATATYPE"] = "NUMERIC";
                        }
                    }
                }
                if (Value == null)
                {
                    Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueDateSpinEdit");
                    if (Value != null)
                    {
                        string valusForDateSpinEdit = Value.Value.ToString();
                        if (valusForDateSpinEdit == "")
                        {
                            // An empty relative-date spin is stored as 0 rather than Any.
                            row["PROPERTYVALUE"] = 0;
                            row["DATATYPE"] = "DATE";
                        }
                        else
                        {
                            row["PROPERTYVALUE"] = valusForDateSpinEdit;
                            row["DATATYPE"] = "DATE";
                        }
                    }
                }
                if (Value == null)
                {
                    Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueDateEdit");
                    if (Value != null)
                    {
                        string valusForDateEdit = ((ASPxDateEdit)Value).Text.ToString();
                        if (valusForDateEdit == "")
                        {
                            row["PROPERTYVALUE"] = Resource.Search_Any;
                            row["DATATYPE"] = "DATE";
                        }
                        else
                        {
                            row["PROPERTYVALUE"] = valusForDateEdit;
                            row["DATATYPE"] = "DATE";
                        }
                    }
                }
                if (Value == null)
                {
                    Value = (ASPxEdit)gv.FindEditFormTemplateControl("PropertyValueCombo_UG");
                    if (Value != null)
                    {
                        string valusForCombo;
                        if (Value.Value != null)
                        {
                            // The user-group combo stores its display text, not its value, because
                            // the grid shows names; FilldsSaveSearch turns the name into an ID
                            // when saving.
                            valusForCombo = ((ASPxComboBox)Value).Text;
                        }
                        else
                        {
                            valusForCombo = "";
                        }
                        if (valusForCombo == "" || valusForCombo == "-99")
                        {
                            row["PROPERTYVALUE"] = Resource.Search_Any;
                            row["DATATYPE"] = "USERGROUP";
                        }
                        else
                        {
                            row["PROPERTYVALUE"] = valusForCombo;
                            row["DATATYPE"] = "USERGROUP";
                        }
                    }
                }
                // A row edited back to all Any is dropped, but only while other rows remain, so
                // the table never becomes empty this way.
                if (row["PROPERTYVALUE"].ToString() == Resource.Search_Any && row["PROPERTYID"].ToString() == "-99" && row["PROFILEID"].ToString() == "-99" && dtSearchProfile.Rows.Count > 1)
                {
                    dtSearchProfile.Rows.Remove(row);
                }
                dtSearchProfile.AcceptChanges();
                bool flag = false;
                // "Empty" excludes other values for the same property. For example, if one row has
                // property Color with value "Empty" and another has Color with "Red", the row just
                // edited is removed.
                var checkPropty = dtSearchProfile.AsEnumerable().Where(n => n["PROPERTYVALUE"].ToString() == "Empty").Select(n => n["PROPERTYNAME"].ToString());
                if (checkPropty.Count() > 0)
                {
                    for (short i = 0; i <= dtSearchProfile.Rows.Count - 1; i++)
                    {
                        if (dtSearchProfile.Rows[i]["PROPERTYVALUE"].ToString() != "Empty" & checkPropty.Contains(dtSearchProfile.Rows[i]["PROPERTYNAME"].ToString()))
                        {
                            flag = true;
                        }
                    }
                }
                if (flag)
                {
                    dtSearchProfile.Rows.Remove(row);
                    dtSearchProfile.AcceptChanges();
                }
                // The edit form is closed. Then, if any remaining row is "Empty", the main filters
                // are locked; otherwise they are unlocked.
                gv.CancelEdit();
                bool status = false;
                foreach (DataRow item in dtSearchProfile.Rows)
                {
                    if (item["PROPERTYVALUE"].ToString() == "Empty")
                        status = true;
                }
                if (!status)
                    Enable_Disable_emptySearch(1);
                else
                    Enable_Disable_emptySearch(0);
                // The grid's own update is cancelled because the table has already been changed
                // here.
                e.Cancel = true;
                Session["SearchProfile"] = dtSearchProfile;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Stored again in finally, so changes made before an exception are kept for the
                // next request.
                Session["SearchProfile"] = dtSearchProfile;
            }
        }
        /// <summary>
        /// Deletes a condition, except that the last remaining row cannot be removed. The grid's
        /// own delete is always cancelled and the row is removed from the table here. Afterwards
        /// the "Empty" check runs again, so removing the only "Empty" row unlocks the main filters.
        /// </summary>
        protected void gvprofile_RowDeleting(object sender, DevExpress.Web.Data.ASPxDataDeletingEventArgs e)
        {
            try
            {
                if (((DevExpress.Web.ASPxGridView)sender).VisibleRowCount != 1)
                {
                    DataRow row = dtSearchProfile.Rows.Find(e.Keys[0]);
                    e.Cancel = true;
                    dtSearchProfile.Rows.Remove(row);
                    dtSearchProfile.AcceptChanges();
                    bool status = false;
                    foreach (DataRow item in dtSearchProfile.Rows)
                    {
                        if (item["PROPERTYVALUE"].ToString() == "Empty")
                            status = true;
                    }
                    if (!status)
                    {
                        Enable_Disable_emptySearch(1);
                    }
                    else
                    {
                        Enable_Disable_emptySearch(0);
                    }
                }
                else
                {
                    e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// With 0, unchecks, clears and locks the main search filters, including owner and
        /// checkout. With 1, only unlocks them and leaves their checks off. Other values change
        /// nothing. Both cases ask the UPProfile update panel to redraw.
        /// </summary>
        private void Enable_Disable_emptySearch(int i)
        {
            try
            {
                if (i == 0)
                {
                    chkDate.Checked = false;
                    chkDate.ClientEnabled = false;
                    chkVerNote.Checked = false;
                    chkVerNote.ClientEnabled = false;
                    chkSize.Checked = false;
                    chkSize.ClientEnabled = false;
                    chkFlag.Checked = false;
                    chkFlag.ClientEnabled = false;
                    chkFrom.Checked = false;
                    chkFrom.ClientEnabled = false;
                    txtAdvSearch.ClientEnabled = false;
                    txtAdvSearch.Text = "";
                    chkFlName.Checked = false;
                    chkFlName.ClientEnabled = false;
                    chkDesc.Checked = false;
                    chkDesc.ClientEnabled = false;
                    chkContentSrch.Checked = false;
                    chkContentSrch.ClientEnabled = false;
                    chkNotes.Checked = false;
                    chkNotes.ClientEnabled = false;
                    chkVerNote.Checked = false;
                    chkVerNote.ClientEnabled = false;
                    rdgVersions.ClientEnabled = false;
                    chkDate.Checked = false;
                    chkDate.ClientEnabled = false;
                    chkSize.Checked = false;
                    chkSize.ClientEnabled = false;
                    chkFlag.Checked = false;
                    chkFlag.ClientEnabled = false;
                    rdgAdvSearch.ClientEnabled = false;
                    cmbCheckout.ClientEnabled = false;
                    cmbOwner.ClientEnabled = false;
                    UPProfile.Update();
                }
                else if (i == 1)
                {
                    chkDate.ClientEnabled = true;
                    chkVerNote.ClientEnabled = true;
                    chkSize.ClientEnabled = true;
                    chkFlag.ClientEnabled = true;
                    chkFrom.ClientEnabled = true;
                    txtAdvSearch.ClientEnabled = true;
                    chkFlName.ClientEnabled = true;
                    chkDesc.ClientEnabled = true;
                    chkContentSrch.ClientEnabled = true;
                    chkNotes.ClientEnabled = true;
                    chkVerNote.ClientEnabled = true;
                    rdgVersions.ClientEnabled = true;
                    chkDate.ClientEnabled = true;
                    chkSize.ClientEnabled = true;
                    chkFlag.ClientEnabled = true;
                    rdgAdvSearch.ClientEnabled = true;
                    cmbCheckout.ClientEnabled = true;
                    cmbOwner.ClientEnabled = true;
                    UPProfile.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void btnLookIn_TextChanged(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Saves the current form. A database search goes through UPDATESAVESEARCH under its SID,
        /// and is refused with message A49 when it belongs to another user. A refined search (SID
        /// "R") is only refreshed in the session and handed back to the parent window.
        /// </summary>
        protected void btnSaveSearch_Click(object sender, EventArgs e)
        {
            try
            {
                if (SID != "R")
                {
                    if (blnOthersSearch)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }
                    EvlaVia.Classes.Search objSearch = new Classes.Search();
                    dsSaveSearch = objSearch.CreateSaveSearch();
                    FilldsSaveSearch();
                    // The definition has just been built with exactly one SAVESEARCH row, so row 0
                    // is the current form.
                    DataRow dr = dsSaveSearch.Tables["SAVESEARCH"].Rows[0];
                    // The lists run in parallel: index i in each describes the same procedure
                    // parameter. The name and value lists are passed to the call below.
                    ArrayList al_table = new ArrayList();
                    ArrayList al_csp_val = new ArrayList();
                    ArrayList al_csp_col = new ArrayList();
                    ArrayList al_return_flg = new ArrayList();
                    ArrayList sptype = new ArrayList();
                    ArrayList spsize = new ArrayList();

                    al_table.Add("SSNAME");
                    // The name comes from hdnfldname, which FillAdvanceSaveSearch set when the
                    // search was loaded, so saving keeps the stored name.
                    al_csp_val.Add((hdnfldname.Get("NAME")).ToString());
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(50);

                    al_table.Add("CONDFLG");
                    al_csp_val.Add(dr["CONDFLG"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SFNAME");
                    al_csp_val.Add(dr["SFNAME"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SDESC");
                    al_csp_val.Add(dr["SDESC"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SCONT");
                    al_csp_val.Add(dr["SCONT"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SVERSION");
                    al_csp_val.Add(dr["SVERSION"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SNOTE");
                    al_csp_val.Add(dr["SNOTE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SPATH");
                    al_csp_val.Add(dr["SPATH"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(255);

                    al_table.Add("FILECREATED");
                    al_csp_val.Add(dr["FILECREATED"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(6);

                    al_table.Add("CHECKEDBY");
                    al_csp_val.Add(dr["CHECKEDBY"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(6);

                    al_table.Add("FROM_DT");
                    // Dates arrive as unpadded month/day/year text from FilldsSaveSearch and are
                    // rebuilt as DateTime. For example, "3/7/YYYY" gives month 3, day 7. A null
                    // date or "01-01-0001" is sent as DBNull.
                    if (dr["FROM_DT"].ToString() == "01-01-0001" | dr["FROM_DT"] == DBNull.Value)
                    {
                        al_csp_val.Add(DBNull.Value);
                    }
                    else
                    {
                        string[] dt = dr["FROM_DT"].ToString().Split('/');
                        string m, Y, d;
                        m = dt[0];
                        Y = dt[2];
                        d = dt[1];
                        al_csp_val.Add(new DateTime(Convert.ToInt32(Y), Convert.ToInt32(m), Convert.ToInt32(d)));
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.DateTime);
                    spsize.Add(8);

                    al_table.Add("THROUGH_DT");
                    if (dr["THROUGH_DT"].ToString() == "01-01-0001" | dr["THROUGH_DT"] == DBNull.Value)
                    {
                        al_csp_val.Add(DBNull.Value);
                    }
                    else
                    {
                        string[] dt = dr["THROUGH_DT"].ToString().Split('/');
                        string m, Y, d;
                        m = dt[0];
                        Y = dt[2];
                        d = dt[1];
                        al_csp_val.Add(new DateTime(Convert.ToInt32(Y), Convert.ToInt32(m), Convert.ToInt32(d)));
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.DateTime);
                    spsize.Add(8);

                    al_table.Add("FILEMODE");
                    al_csp_val.Add(dr["FILEMODE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(20);

                    al_table.Add("DAYS");
                    al_csp_val.Add(dr["DAYS"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Int);
                    spsize.Add(4);

                    al_table.Add("SIZEMODE");
                    al_csp_val.Add(dr["SIZEMODE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(15);

                    al_table.Add("FSIZE");
                    al_csp_val.Add(dr["FSIZE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(15);

                    al_table.Add("OWNERID");
                    al_csp_val.Add(dr["OWNERID"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(6);

                    al_table.Add("SPROFILE");
                    al_csp_val.Add(dr["SPROFILE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    // SPROFILE is sized by its own text length: 1 for "0" or "1", and 0 when it
                    // was never set.
                    spsize.Add(dr["SPROFILE"].ToString().Length);

                    al_table.Add("STEXT");
                    al_csp_val.Add(dr["STEXT"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(50);

                    al_table.Add("VERSION");
                    al_csp_val.Add(dr["VERSION"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Int);
                    spsize.Add(3);

                    al_table.Add("SEARCHTEXT");
                    al_csp_val.Add(dr["SEARCHTEXT"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(500);

                    al_table.Add("FLAGNAME");
                    al_csp_val.Add(dr["FLAGNAME"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);
                    spsize.Add(50);

                    al_table.Add("SFOLDERFILE");
                    al_csp_val.Add(dr["SFOLDERFILE"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.SmallInt);
                    spsize.Add(3);

                    al_table.Add("SOWNER");
                    // SOWNER is always the current user's ID, not the owner chosen in the form.
                    al_csp_val.Add(clsAppSetting.ApplicationSetting.UserID);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(6);

                    al_table.Add("SECURITY");
                    // A SECURITY of "0" is kept; any other value, including empty, is saved as
                    // "1".
                    if (hdnfldname.Get("SECURITY").ToString() == "0")
                    {
                        al_csp_val.Add("0");
                    }
                    else
                    {
                        al_csp_val.Add("1");
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("TYPEOFSEARCH");
                    al_csp_val.Add(dr["TYPEOFSEARCH"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SHOWCRITERIA");
                    al_csp_val.Add(dr["SHOWCRITERIA"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(1);

                    al_table.Add("SRCH_IN_CURNT_FOLDER");
                    al_csp_val.Add(dr["SRCH_IN_CURNT_FOLDER"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Bit);
                    spsize.Add(1);

                    al_table.Add("ARCHIVED");
                    al_csp_val.Add(dr["ARCHIVED"]);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Bit);
                    spsize.Add(1);

                    al_table.Add("SSNO");
                    // SSNO is the SID from the query, so the update targets the search this page
                    // was opened with.
                    al_csp_val.Add(SID);
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.Char);
                    spsize.Add(6);

                    al_table.Add("PS_CRDTCRITERIA");
                    // The PS_ values are never set by FilldsSaveSearch, so these branches send
                    // them as DBNull with size 0 unless the definition gives them values.
                    if (dr["PS_CRDTCRITERIA"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_CRDTCRITERIA"].ToString());
                        spsize.Add(dr["PS_CRDTCRITERIA"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.NVarChar);

                    al_table.Add("PS_CRDTVALUE");
                    if (dr["PS_CRDTVALUE"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_CRDTVALUE"].ToString());
                        spsize.Add(dr["PS_CRDTVALUE"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.NVarChar);

                    al_table.Add("PS_MDDTCRITERIA");
                    if (dr["PS_MDDTCRITERIA"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_MDDTCRITERIA"]);
                        spsize.Add(dr["PS_MDDTCRITERIA"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.NVarChar);

                    al_table.Add("PS_MDDTVALUE");
                    if (dr["PS_MDDTVALUE"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_MDDTVALUE"].ToString());
                        spsize.Add(dr["PS_MDDTVALUE"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.NVarChar);

                    al_table.Add("PS_TEXTINFILE");
                    if (dr["PS_TEXTINFILE"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_TEXTINFILE"].ToString());
                        spsize.Add(dr["PS_TEXTINFILE"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.NVarChar);

                    al_table.Add("PS_DOCID");
                    if (dr["PS_DOCID"].ToString() == "")
                    {
                        al_csp_val.Add(DBNull.Value);
                        spsize.Add(0);
                    }
                    else
                    {
                        al_csp_val.Add(dr["PS_DOCID"]);
                        spsize.Add(dr["PS_DOCID"].ToString().Length);
                    }
                    al_csp_col.Add(1);
                    sptype.Add(System.Data.SqlDbType.VarChar);

                    // Profile conditions are flattened into one string per column: each row's
                    // value is followed by '♠'. For example, two rows with profile IDs A and B
                    // give "A♠B♠". WITHABOVE is taken from the last row, and every row carries the
                    // same value.
                    if (dr["SPROFILE"].ToString() == "1")
                    {

                        string c_ProfileID = null;
                        string c_PropertyID = null;
                        string c_PropertyValue = null;
                        string c_Condition = null;
                        string c_Criteria = null;
                        string withAbove = null;

                        foreach (DataRow drSub in dsSaveSearch.Tables["SSPROFILE"].Rows)
                        {

                            if (!string.IsNullOrEmpty(c_ProfileID))
                            {
                                c_ProfileID = c_ProfileID + '♠' + drSub["PROFILEID"].ToString();
                                c_PropertyID = c_PropertyID + '♠' + drSub["PROPERTYID"].ToString();
                                c_PropertyValue = c_PropertyValue + '♠' + drSub["PROPERTYVALUE"].ToString();
                                c_Condition = c_Condition + '♠' + drSub["CONDITION"].ToString();
                                c_Criteria = c_Criteria + '♠' + drSub["CRITERIA"].ToString();
                            }
                            else
                            {
                                c_ProfileID = drSub["PROFILEID"].ToString();
                                c_PropertyID = drSub["PROPERTYID"].ToString();
                                c_PropertyValue = drSub["PROPERTYVALUE"].ToString();
                                c_Condition = drSub["CONDITION"].ToString();
                                c_Criteria = drSub["CRITERIA"].ToString();
                            }
                            withAbove = drSub["WITHABOVE"].ToString();
                        }
                        c_ProfileID = c_ProfileID + '♠';
                        c_PropertyID = c_PropertyID + '♠';
                        c_PropertyValue = c_PropertyValue + '♠';
                        c_Condition = c_Condition + '♠';
                        c_Criteria = c_Criteria + '♠';

                        al_table.Add("PROFILEID");
                        al_csp_val.Add(c_ProfileID);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(c_ProfileID.Length);

                        al_table.Add("PROPERTYID");
                        al_csp_val.Add(c_PropertyID);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(c_PropertyID.Length);

                        al_table.Add("CONDITION");
                        al_csp_val.Add(c_Condition);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(c_Condition.Length);

                        al_table.Add("CRITERIA");
                        al_csp_val.Add(c_Criteria);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(c_Criteria.Length);

                        al_table.Add("PROPERTYVALUE");
                        al_csp_val.Add(c_PropertyValue);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(c_PropertyValue.Length);

                        al_table.Add("WITHABOVE");
                        al_csp_val.Add(withAbove);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(withAbove.Length);
                    }
                    else
                    {
                        // Without profile conditions, all six profile columns are sent as DBNull.
                        al_table.Add("PROFILEID");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);

                        al_table.Add("PROPERTYID");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);

                        al_table.Add("CONDITION");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);

                        al_table.Add("CRITERIA");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);

                        al_table.Add("PROPERTYVALUE");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);

                        al_table.Add("WITHABOVE");
                        al_csp_val.Add(DBNull.Value);
                        al_csp_col.Add(1);
                        sptype.Add(System.Data.SqlDbType.NVarChar);
                        spsize.Add(0);
                    }

                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    objDB.storeProcedureNonQuery("UPDATESAVESEARCH", al_table, al_csp_val);
                    objDB.closeConnection();
                    objDB.Dispose();

                    // After the update, the parent window is asked to refresh its saved-search
                    // tree.
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.btnSaveSearch, this.GetType(), "", "window.parent.UpdatemainSearch('SearchTreeSS')", true);
                }
                else
                {
                    // The search is made again from the current UI state (a new DataSet, as the
                    // search does) and stored back under Session["DSSAVESEARCH"].
                    dsSaveSearch = new Classes.Search().CreateSaveSearch();
                    FilldsSaveSearch();
                    Session["DSSAVESEARCH"] = dsSaveSearch;
                    // The parent window receives the SID with "#1" appended, here "R#1".
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.btnSaveSearch, this.GetType(), "", "window.parent.ShowSaveSearch('" + SID + "#1')", true);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Turning profile search on enables the grid and resets hf to Any with DATATYPE "ANY".
        /// Turning it off closes any open edit and disables the grid but keeps its rows;
        /// FilldsSaveSearch then saves SPROFILE "0".
        /// </summary>
        protected void chkProfileSearch_CheckedChanged(object sender, EventArgs e)
        {
            if (chkProfileSearch.Checked)
            {
                rdgProfileProp.ClientEnabled = true;
                btnProfCond.ClientEnabled = true;
                gvprofile.Enabled = true;
                hf.Remove("DATATYPE");
                hf.Remove("PROPERTYVALUE");
                hf.Remove("PROFILENAME");
                hf.Remove("PROPERTYNAME");
                hf.Set("PROFILENAME", "-99");
                hf.Set("PROPERTYNAME", "-99");
                hf.Set("DATATYPE", "ANY");
            }
            else
            {
                rdgProfileProp.ClientEnabled = false;
                btnProfCond.ClientEnabled = false;
                gvprofile.CancelEdit();
                gvprofile.Enabled = false;
            }
        }
        /// <summary>
        /// Commits the table after the grid's delete step, so no row stays in a pending-delete
        /// state.
        /// </summary>
        protected void gvprofile_RowDeleted(object sender, DevExpress.Web.Data.ASPxDataDeletedEventArgs e)
        {
            dtSearchProfile.AcceptChanges();
        }
        #endregion
        /// <summary>
        /// Matches the client-enabled state of the dependent controls to the date, version-note,
        /// size and flag checkboxes. Within the date filter, the from/through pickers and the
        /// day-count spin are enabled in turn, depending on whether the from-date radio is checked.
        /// </summary>
        private void Enable_Disable()
        {
            if (chkDate.Checked)
            {
                cmbDateMode.ClientEnabled = true;
                chkFrom.ClientEnabled = true;
                dtFrom.ClientEnabled = true;
                lblThrough.ClientEnabled = true;
                dtThrough.ClientEnabled = true;
                chkInthelast.ClientEnabled = true;
                if (chkFrom.Checked)
                {
                    dtFrom.ClientEnabled = true;
                    lblThrough.ClientEnabled = true;
                    dtThrough.ClientEnabled = true;
                    spnDate.ClientEnabled = false;
                    lbldays.ClientEnabled = false;
                }
                else
                {
                    dtFrom.ClientEnabled = false;
                    lblThrough.ClientEnabled = false;
                    dtThrough.ClientEnabled = false;
                    spnDate.ClientEnabled = true;
                    lbldays.ClientEnabled = true;
                }
            }
            else
            {
                cmbDateMode.ClientEnabled = false;
                chkFrom.ClientEnabled = false;
                dtFrom.ClientEnabled = false;
                lblThrough.ClientEnabled = false;
                dtThrough.ClientEnabled = false;
                chkInthelast.ClientEnabled = false;
                spnDate.ClientEnabled = false;
                lbldays.ClientEnabled = false;
            }
            if (chkVerNote.Checked)
            {
                rdgVersions.ClientEnabled = true;
            }
            else
            {
                rdgVersions.ClientEnabled = false;
            }
            if (chkSize.Checked)
            {
                cmbsize.ClientEnabled = true;
                spnSize.ClientEnabled = true;
                lblSize.ClientEnabled = true;
            }
            else
            {
                cmbsize.ClientEnabled = false;
                spnSize.ClientEnabled = false;
                lblSize.ClientEnabled = false;
            }
            if (chkFlag.Checked)
            {
                cmbFlag.ClientEnabled = true;
                lblFlag.ClientEnabled = true;
            }
            else
            {
                cmbFlag.ClientEnabled = false;
                lblFlag.ClientEnabled = false;
            }

        }
    }
}
