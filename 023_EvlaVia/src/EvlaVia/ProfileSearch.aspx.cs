/*
 * Builds an advanced search page that combines six fixed content criteria (name, description and
 * notes text; created date; modified date; document status flag; text inside files; document ID)
 * with property values of a chosen profile, then either runs the search or stores a refined saved
 * search. On first load the content grid is bound to an in-memory table and the profile combo is
 * filled, and a saved search named by the SID query value is loaded into both grids. Profile
 * property tables are kept in ViewState between postbacks, and a postback argument starting with
 * "DEPEN" rewrites one property value and recomputes its dependent lookups. Searching and saving
 * both read the grids back through GetgrdContentvalues and the profile helper, and
 * FilldsSaveProfileSearch turns that into a save-search dataset. The dataset then goes to the
 * session or to the UPDATESAVESEARCH stored procedure.
 */
using DBOperation;
using DevExpress.Web;
using JalraVex.MelranexUserSettings;
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    /// <summary>
    /// Page code-behind. ASP.NET creates a new instance for each request, so plain fields below
    /// start empty on every postback; anything that must last across postbacks is kept in
    /// ViewState, the session or the hidden-field controls.
    /// </summary>
    public class ProfileSearch : System.Web.UI.Page
    {
        /// <summary>
        /// Connection for the current request. Page_Load opens it and closes it in its finally
        /// block, so the click handlers, which run after Page_Load, either open their own
        /// connection or assign a new one to this field.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// Second table returned by GetProfilePropertiesDBValues. GrdProfileProps_RowDataBound
        /// hands it to the row builders, so it must be set before GrdProfileProps.DataBind; it is
        /// not kept in ViewState and is only filled in requests that call ShowProfileProperties or
        /// run the DEPEN branch.
        /// </summary>
        DataTable CurProfilePropertyValues;
        /// <summary>
        /// Operator list for the created and modified date rows, built by CreateDateTable; on a
        /// postback it is null until grdContent_HtmlRowCreated builds it.
        /// </summary>
        DataTable dtCriteria;
        /// <summary>
        /// dtdate holds relative periods for the content date rows; dtdateProf holds a longer list
        /// that also has future periods and an EMPTY entry. Both are filled by CreateDateTable
        /// together with dtCriteria.
        /// </summary>
        DataTable dtdate, dtdateProf;
        DataTable dtFlag;
        /// <summary>
        /// Trimmed SID query value: six characters name a row in SAVESEARCH, "R" means refine the
        /// search last run in this session.
        /// </summary>
        string SID;
        bool blnOthersSearch; // SID names another user's saved search: only its owner or an administrator reads or changes it
        /// <summary>
        /// In "R" mode this is the DSSAVESEARCH dataset from the session, reloaded in every request
        /// by Page_Load; btnSaveRefinedCriteria_Click clears and refills it. btnSearch_Click
        /// declares a local of the same name and does not touch this field.
        /// </summary>
        DataSet dsSaveSearch;
        /// <summary>
        /// Saved search as read by FillProfileSaveSearch: table 0 holds the single search header
        /// row, table 1 the profile property rows.
        /// </summary>
        DataSet dsSearchSet;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        /// <summary>
        /// Holds the SHOWCRITERIA flag under that key; Page_Load sets "N" for a new search,
        /// FillProfileSaveSearch copies it from the saved row, and FilldsSaveProfileSearch writes
        /// it back.
        /// </summary>
        protected ASPxHiddenField HDNFFID;
        /// <summary>
        /// Holds NAME and SECURITY of the loaded saved search so btnSaveRefinedCriteria_Click can
        /// send them to the update procedure on a later postback.
        /// </summary>
        protected ASPxHiddenField hdnfldname;
        protected ASPxPopupControl ASPxPopupControl1;
        protected PopupControlContentControl PopupControlContentControl22;
        protected ASPxLabel lblContName;
        protected ASPxGridView grdContent;
        protected System.Web.UI.UpdatePanel UpdateProfile;
        protected ASPxLabel lblProfile1;
        protected ASPxComboBox cmbProfile;
        /// <summary>
        /// Stores "True" or "False" as text, set by ShowProfileProperties from the profile's
        /// ISEXTERNAL column; it decides which grid-reading and row-building helpers are used.
        /// </summary>
        protected System.Web.UI.WebControls.HiddenField ExternalProfile;
        /// <summary>
        /// Carries the list of per-property descriptors to the browser under the key PropDS; each
        /// entry joins KEY, EDITMASK, MASKTYPE, SAMPLE, UNIQUEVAL and PROPERTYID with the separator
        /// character.
        /// </summary>
        protected ASPxHiddenField hfPropDS;
        protected System.Web.UI.WebControls.GridView GrdProfileProps;
        protected ASPxButton btnSaveRefinedCriteria;
        protected ASPxButton btnsearch;
        protected ASPxButton btncancel;
        /// <summary>
        /// Checks the login, opens the request's connection, then on first load prepares a new
        /// search or, on postback, handles the DEPEN dependent-property callback. The SID block at
        /// the end runs on every request, first load or postback, so SID, blnOthersSearch and
        /// dsSaveSearch are set before any click handler runs.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                lblContName.Text = Resources.Resource.ContentSearchTooltip;
                // Opened here and closed in the finally block below, also when an exception is
                // caught.
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                if (!IsPostBack)
                {
                    // No SID means a blank search; with a SID the grids are filled further down by
                    // FillProfileSaveSearch instead.
                    if (Request["SID"] == null)
                    {
                        DataTable dtcontsearch = CreateContentSearchTable();
                        grdContent.DataSource = dtcontsearch;
                        grdContent.DataBind();
                        FillProfilecombo();
                        // Reads the profile choice that btnSearch_Click stored in the user
                        // settings in the form "profileId♠1".
                        object obj = ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.Advance_Search_Profile_Value);
                        if (!string.IsNullOrEmpty((obj).ToString()))
                        {
                            // Keeps the part before the first separator, so a stored "PF-004♠1"
                            // selects the profile with id "PF-004".
                            cmbProfile.Value = (obj).ToString().Split(new string[] { "♠" }, StringSplitOptions.None)[0];
                            // If the assignment leaves the combo without a value, it falls back to
                            // PF-999, the "Any" entry added by FillProfilecombo.
                            if (cmbProfile.Value == null)
                            { cmbProfile.Value = "PF-999"; }
                            // Only a real profile has properties to show; PF-999 leaves the
                            // property grid empty.
                            if (cmbProfile.Value.ToString() != "PF-999")
                            {
                                ShowProfileProperties(cmbProfile.Value.ToString(), null);
                            }

                        }
                        // Builds the criteria and period lists that grdContent_HtmlRowCreated
                        // binds to the date rows; the row handler also builds them itself when
                        // they are still null.
                        CreateDateTable();
                        // A new search starts with SHOWCRITERIA "N"; FilldsSaveProfileSearch later
                        // copies this value into the header row it creates.
                        HDNFFID.Set("SHOWCRITERIA", "N");
                        // A blank search has nothing stored to update, so the save button is
                        // hidden; the "R" branch below turns it on.
                        btnSaveRefinedCriteria.Visible = false;

                    }


                }
                else
                {
                    //mechanism to allow usercontrol to make post back
                    string eventArg = Request[postEventArgumentID];
                    // The client posts "DEPEN" followed by the URL-encoded property key, the
                    // separator and the URL-encoded new value when a property that drives other
                    // properties changes.
                    if (eventArg.StartsWith("DEPEN"))
                    {
                        // Example: "DEPENCity♠Paris" gives strArr[0] "City" and strArr[1] "Paris"
                        // once decoded below.
                        string[] strArr = eventArg.Replace("DEPEN", "").Split('♠');

                        string strkey = System.Web.HttpUtility.UrlDecode(strArr[0]);
                        string strValue = System.Web.HttpUtility.UrlDecode(strArr[1]);
                        // Before anything else the values currently typed in the property grid are
                        // read back into the ViewState table, so the rebind further down does not
                        // lose the user's other entries.
                        DataTable dtExternal = GetFileProfilePropertiesExternal();
                        // External profiles read the grid with the External variant, which can
                        // also update dtExternal through its ref parameter.
                        if (Convert.ToBoolean(ExternalProfile.Value))
                        { SetFileProfileProperties(new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch).GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["DTProfileProps"], ref dtExternal)); }
                        else
                        { SetFileProfileProperties(new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch).GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["DTProfileProps"])); }
                        DataTable dtProfProps = (DataTable)ViewState["DTProfileProps"];


                        // Finds the changed property by KEY; single quotes are doubled so a key
                        // such as O'Brien stays one literal inside the DataTable.Select
                        // expression. If no row matches, strpropertyid stays empty and that empty
                        // id is what FillDepenPropVal receives.
                        DataRow[] RowsSel = dtProfProps.Select("KEY ='" + strkey.Replace("'", "''") + "'");
                        string strpropertyid = "";
                        if (RowsSel.Length > 0)
                        {
                            RowsSel[0]["PROPERTYVALUE"] = strValue;
                            strpropertyid = RowsSel[0]["PROPERTYID"].ToString();
                        }

                        // Writes the table with the new value back to ViewState so
                        // GetFileProfileProperties on the next line and in later postbacks sees
                        // it.
                        SetFileProfileProperties(dtProfProps);
                        DataTable Profile = GetFileProfileProperties();
                        ArrayList valueids = new ArrayList();
                        DataSet dsExternal_LKP = new DataSet("DSLKP");
                        // The helper receives the changed property id and value and may replace
                        // the external table, the bound profile table and the lookup dataset
                        // through its ref parameters; Profile and dsExternal_LKP as left by this
                        // call are what gets bound and stored below.
                        new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch).FillDepenPropVal(strpropertyid, strValue, ref valueids, ref dtExternal, ref Profile, ref dsExternal_LKP);

                        // The value lists are loaded again because CurProfilePropertyValues does
                        // not survive the postback and GrdProfileProps_RowDataBound needs it
                        // during the DataBind below; the using block disposes the helper
                        // afterwards.
                        using (ClsProfile ObjProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch))
                        {
                            ObjProfile.blndynamicfilename = true;

                            DataTable[] DTS = ObjProfile.GetProfilePropertiesDBValues(cmbProfile.Value.ToString(), "", true);
                            CurProfilePropertyValues = DTS[1];
                        }

                        // Stored before binding because the external row builder in
                        // GrdProfileProps_RowDataBound reads this dataset through GetExternal_DS.
                        SetExternal_DS(dsExternal_LKP);
                        GrdProfileProps.DataSource = Profile;
                        GrdProfileProps.DataBind();
                        // Rebuilds the descriptor list for the browser in the same format as
                        // ShowProfileProperties, replacing the old list so it matches the rebound
                        // rows.
                        ArrayList propdesclist = new ArrayList();
                        foreach (DataRow dr in dtProfProps.Rows)
                        {
                            propdesclist.Add(dr["KEY"] + "♠" + dr["EDITMASK"] + "♠" + dr["MASKTYPE"] + "♠" + dr["SAMPLE"] + "♠" + dr["UNIQUEVAL"] + "♠" + dr["PROPERTYID"]);
                        }
                        hfPropDS.Remove("PropDS");
                        hfPropDS.Set("PropDS", (object)propdesclist);
                        dtProfProps.Dispose();
                        // Refreshes only the profile update panel in the partial-page response, so
                        // the rebound property grid reaches the browser.
                        UpdateProfile.Update();

                    }
                }
                // Runs on every request, including postbacks, because the click handlers need SID,
                // blnOthersSearch and the session dataset.
                if (Request["SID"] != null)
                {
                    SID = Request["SID"].Trim();

                    if (SID != "")
                    {
                        // A six-character SID is a saved search number; its criteria are loaded
                        // only on first load and only when blnOthersSearch is false, so the grids
                        // stay blank in that case.
                        if (SID.Count() == 6)
                        {
                            blnOthersSearch = Common.IsOthersSavedSearch(SID);
                            if (!IsPostBack && !blnOthersSearch)
                                FillProfileSaveSearch(SID);
                        }
                        else if (SID == "R")
                        {
                            // btnSearch_Click stores its last dataset under DSSAVESEARCH; it is
                            // read on every request because btnSaveRefinedCriteria_Click clears
                            // and refills this same object.
                            dsSaveSearch = (DataSet)Session["DSSAVESEARCH"];
                            if (!IsPostBack)
                            {
                                FillProfileSaveSearch(SID);
                                // Refining a search is the case where saving the refined criteria
                                // is offered.
                                btnSaveRefinedCriteria.Visible = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception in the load path is shown through Common.Error_Display; the
                // finally block still closes the connection.
                Common.Error_Display(ex);
            }
            finally
            {
                // After this point objDB is closed and disposed, so later event handlers must not
                // use it without assigning a new connection.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }


        /// <summary>
        /// Loads a saved search into dsSearchSet and, for a profile search, writes its values into
        /// a fresh content table and into the profile grid. The argument only picks the source: "R"
        /// takes the session dataset, anything else reads the SAVESEARCH and SAVESEARCHPROFILE rows
        /// keyed by the SID field, not by the argument.
        /// </summary>
        public void FillProfileSaveSearch(string refine)
        {
            try
            {
                if (refine == "R")
                {
                    dsSearchSet = dsSaveSearch;
                }
                else
                {

                    // Replaces Page_Load's connection with a new one; since this runs inside
                    // Page_Load, that method's finally block closes the new connection.
                    if (objDB != null)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                    }
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Doubling single quotes keeps the SID inside the quoted literal of both
                    // queries below.
                    string strSafeSID = SID.Replace("'", "''");
                    // CONVERT style 101 returns the two dates as mm/dd/yyyy text rather than as
                    // date values.
                    dsSearchSet = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA,SRCH_IN_CURNT_FOLDER,ARCHIVED,PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE,PS_DOCID FROM SAVESEARCH WHERE SSNO ='" + strSafeSID + "'");
                    // The left joins keep every saved profile row even when its profile or
                    // property no longer exists; PROFILENAME, PROPERTYNAME and DATATYPE are then
                    // null.
                    DataTable dtprofile = objDB.cmdDataTable("SELECT SSPROFID,SSNO,SS.PROFILEID, PF.PROFILENAME,SS.PROPERTYID,PR.PROPERTYNAME,PR.DATATYPE,PROPERTYVALUE,CRITERIA,CONDITION,WITHABOVE  FROM SAVESEARCHPROFILE SS  LEFT OUTER JOIN PROFILE PF ON PF.PROFILEID=SS.PROFILEID  LEFT OUTER JOIN PROPERTIES PR ON PR.PROPERTYID=SS.PROPERTYID WHERE SSNO='" + strSafeSID + "'");
                    // Added as table 1 so this dataset has the same layout as the session copy:
                    // table 0 the header, table 1 the profile rows.
                    dsSearchSet.Tables.Add(dtprofile);

                }
                // Only searches of type "2", the value FilldsSaveProfileSearch writes, are
                // restored. An unknown SID gives no header row, and the exception from Rows[0] is
                // passed to Common.Error_Display.
                if (dsSearchSet.Tables[0].Rows[0]["TYPEOFSEARCH"].ToString() == "2")
                {

                    // Kept in hidden fields so they survive the postback in which
                    // btnSaveRefinedCriteria_Click and FilldsSaveProfileSearch read them.
                    HDNFFID.Set("SHOWCRITERIA", dsSearchSet.Tables[0].Rows[0]["SHOWCRITERIA"].ToString());
                    hdnfldname.Set("NAME", dsSearchSet.Tables[0].Rows[0]["SSNAME"].ToString());
                    hdnfldname.Set("SECURITY", dsSearchSet.Tables[0].Rows[0]["SECURITY"].ToString());
                    // Refills the combo and resets it to "Any"; the profile rows further down
                    // overwrite that choice when present.
                    FillProfilecombo();
                    DataTable dtcontsearch = CreateContentSearchTable();
                    // Each header column goes to the content row that produced it: SEARCHTEXT to
                    // DV0001, PS_DOCID to DV0008, PS_TEXTINFILE to DV0004, the PS_CRDT pair to
                    // DV0005, the PS_MDDT pair to DV0006 and FLAGNAME to DV0007, the reverse of
                    // FilldsSaveProfileSearch.
                    DataRow[] dr = dtcontsearch.Select("ID='DV0001'");
                    if (dr.Length != 0)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString() == "")
                        { dr[0]["VALUE"] = ""; }
                        else
                        {
                            dr[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                        }
                    }
                    DataRow[] dr1 = dtcontsearch.Select("ID='DV0008'");
                    if (dr1.Length != 0)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["PS_DOCID"].ToString() == "")
                        { dr1[0]["VALUE"] = ""; }
                        else
                        {
                            dr1[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["PS_DOCID"].ToString();
                        }
                    }

                    DataRow[] dr2 = dtcontsearch.Select("ID='DV0004'");
                    if (dr2.Length != 0)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["PS_TEXTINFILE"].ToString() == "")
                        { dr2[0]["VALUE"] = ""; }
                        else
                        {
                            dr2[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["PS_TEXTINFILE"].ToString();
                        }
                    }
                    DataRow[] dr3 = dtcontsearch.Select("ID='DV0005'");
                    if (dr3.Length != 0)
                    {
                        // A blank criteria clears both fields of the date row; otherwise value and
                        // criteria are restored, and grdContent_HtmlRowCreated uses the criteria
                        // to choose which editor shows the value.
                        if (dsSearchSet.Tables[0].Rows[0]["PS_CRDTCRITERIA"].ToString() == "")
                        { dr3[0]["CRITERIA"] = ""; dr3[0]["VALUE"] = ""; }
                        else
                        {
                            dr3[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["PS_CRDTVALUE"].ToString();
                            dr3[0]["CRITERIA"] = dsSearchSet.Tables[0].Rows[0]["PS_CRDTCRITERIA"].ToString();
                        }
                    }
                    DataRow[] dr4 = dtcontsearch.Select("ID='DV0006'");
                    if (dr4.Length != 0)
                    {
                        if (dsSearchSet.Tables[0].Rows[0]["PS_MDDTCRITERIA"].ToString() == "")
                        { dr4[0]["CRITERIA"] = ""; dr4[0]["VALUE"] = ""; }
                        else
                        {
                            dr4[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["PS_MDDTVALUE"].ToString();
                            dr4[0]["CRITERIA"] = dsSearchSet.Tables[0].Rows[0]["PS_MDDTCRITERIA"].ToString();
                        }
                    }
                    DataRow[] dr5 = dtcontsearch.Select("ID='DV0007'");
                    if (dr5.Length != 0)
                    {
                        // The flag is stored by name, and grdContent_HtmlRowCreated sets the flag
                        // combo's Text from this VALUE.
                        if (dsSearchSet.Tables[0].Rows[0]["FLAGNAME"].ToString() == "")
                        { dr5[0]["VALUE"] = ""; }
                        else
                        {
                            dr5[0]["VALUE"] = dsSearchSet.Tables[0].Rows[0]["FLAGNAME"].ToString();
                        }
                    }
                    // Binding raises grdContent_HtmlRowCreated for each row, which puts the
                    // restored values into the editors.
                    grdContent.DataSource = dtcontsearch;
                    grdContent.DataBind();
                    // Only the profile id of the first saved profile row selects the profile.
                    if (dsSearchSet.Tables.Count > 1 && dsSearchSet.Tables[1].Rows.Count > 0)
                    {
                        cmbProfile.Value = dsSearchSet.Tables[1].Rows[0]["PROFILEID"].ToString();
                        if (cmbProfile.Value.ToString() != "PF-999")
                        {

                            // Passing table 1 makes ShowProfileProperties copy the saved values
                            // into the property rows before binding.
                            ShowProfileProperties(dsSearchSet.Tables[1].Rows[0]["PROFILEID"].ToString(), dsSearchSet.Tables[1]);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// Loads every profile and adds an "Any" row with id PF-999, the value the rest of the page
        /// tests to mean no profile filter.
        /// </summary>
        private void FillProfilecombo()
        {
            string strsql = "SELECT PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE, ISEXTERNAL FROM PROFILE";
            DataTable profile = objDB.cmdDataTable(strsql);
            profile.DefaultView.Sort = "PROFILENAME";
            DataRow dr = profile.NewRow();
            dr["PROFILENAME"] = "Any";
            dr["PROFILEID"] = "PF-999";
            profile.Rows.InsertAt(dr, 0);
            profile.AcceptChanges();
            cmbProfile.DataSource = profile;
            cmbProfile.ValueField = "PROFILEID";
            cmbProfile.TextField = "PROFILENAME";
            cmbProfile.DataBind();
            // Defaults to "Any"; callers that restore a profile assign their own value afterwards.
            cmbProfile.Value = "PF-999";

        }
        /// <summary>
        /// Builds three two-column lists: English holds the code that is stored and compared,
        /// Reg_Lang the text shown. Each list starts with a blank row so the combos can show no
        /// choice.
        /// </summary>
        private void CreateDateTable()
        {
            dtCriteria = new DataTable();
            dtdate = new DataTable();
            dtdateProf = new DataTable();
            DataColumn column = new DataColumn("English", System.Type.GetType("System.String"));
            DataColumn column1 = new DataColumn("Reg_Lang", System.Type.GetType("System.String"));
            // In dtCriteria, "IS" pairs with the period combo, "=", ">" and "<" with the date
            // editor, and "IN" and "WITHIN" with the spin editor, as grdContent_HtmlRowCreated and
            // GetgrdContentvalues decide.
            dtCriteria.Columns.Add(column);
            dtCriteria.Columns.Add(column1);
            DataRow dr = dtCriteria.NewRow();
            dr[0] = "";
            dr[1] = "";
            dtCriteria.Rows.Add(dr);

            DataRow dr1 = dtCriteria.NewRow();
            dr1[0] = "IS";
            dr1[1] = Resources.Resource.Search_Crit_IS;
            dtCriteria.Rows.Add(dr1);
            DataRow dr2 = dtCriteria.NewRow();
            dr2[0] = "=";
            dr2[1] = Resources.Resource.Search_Crit_Eq;
            dtCriteria.Rows.Add(dr2);
            DataRow dr3 = dtCriteria.NewRow();
            dr3[0] = ">";
            dr3[1] = Resources.Resource.Search_Crit_GT;
            dtCriteria.Rows.Add(dr3);
            DataRow dr4 = dtCriteria.NewRow();
            dr4[0] = "<";
            dr4[1] = Resources.Resource.Search_Crit_LT;
            dtCriteria.Rows.Add(dr4);
            DataRow dr5 = dtCriteria.NewRow();
            dr5[0] = "IN";
            dr5[1] = Resources.Resource.Search_IN;
            dtCriteria.Rows.Add(dr5);
            DataRow dr6 = dtCriteria.NewRow();
            dr6[0] = "WITHIN";
            dr6[1] = "Within";
            dtCriteria.Rows.Add(dr6);


            // dtdate lists the past and current periods offered by the created and modified date
            // rows.
            DataColumn column10 = new DataColumn("English", System.Type.GetType("System.String"));
            DataColumn column11 = new DataColumn("Reg_Lang", System.Type.GetType("System.String"));
            dtdate.Columns.Add(column10);
            dtdate.Columns.Add(column11);
            DataRow row = dtdate.NewRow();
            row[0] = "";
            row[1] = "";
            dtdate.Rows.Add(row);


            DataRow dr10 = dtdate.NewRow();
            dr10[0] = "TODAY";
            dr10[1] = Resources.Resource.Search_Today;
            dtdate.Rows.Add(dr10);
            DataRow dr12 = dtdate.NewRow();
            dr12[0] = "YESTERDAY";
            dr12[1] = Resources.Resource.Search_Yesterday;
            dtdate.Rows.Add(dr12);
            DataRow dr13 = dtdate.NewRow();
            dr13[0] = "THISWEEK";
            dr13[1] = Resources.Resource.Search_Thisweek;
            dtdate.Rows.Add(dr13);
            DataRow dr14 = dtdate.NewRow();
            dr14[0] = "LASTWEEK";
            dr14[1] = Resources.Resource.Search_Lastweek;
            dtdate.Rows.Add(dr14);
            DataRow dr15 = dtdate.NewRow();
            dr15[0] = "THISMONTH";
            dr15[1] = Resources.Resource.Search_ThisMonth;
            dtdate.Rows.Add(dr15);
            DataRow dr16 = dtdate.NewRow();
            dr16[0] = "LASTMONTH";
            dr16[1] = Resources.Resource.Search_LastMonth;
            dtdate.Rows.Add(dr16);
            DataRow dr17 = dtdate.NewRow();
            dr17[0] = "LAST3MONTHS";
            dr17[1] = "Last 3 months";
            dtdate.Rows.Add(dr17);
            DataRow dr18 = dtdate.NewRow();
            dr18[0] = "LAST6MONTHS";
            dr18[1] = "Last 6 months";
            dtdate.Rows.Add(dr18);
            DataRow dr19 = dtdate.NewRow();
            dr19[0] = "THISYEAR";
            dr19[1] = Resources.Resource.Search_ThisYear;
            dtdate.Rows.Add(dr19);
            DataRow dr20 = dtdate.NewRow();
            dr20[0] = "LASTYEAR";
            dr20[1] = Resources.Resource.Search_LastYear;
            dtdate.Rows.Add(dr20);

            DataColumn column12 = new DataColumn("English", System.Type.GetType("System.String"));
            DataColumn column13 = new DataColumn("Reg_Lang", System.Type.GetType("System.String"));
            // Unlike the other two lists, the leading row here holds a single space rather than an
            // empty string.
            dtdateProf.Columns.Add(column12);
            dtdateProf.Columns.Add(column13);
            DataRow rowProf = dtdateProf.NewRow();
            rowProf[0] = " ";
            rowProf[1] = " ";
            dtdateProf.Rows.Add(rowProf);

            DataRow drProf10 = dtdateProf.NewRow();
            drProf10[0] = "TODAY";
            drProf10[1] = Resources.Resource.Search_Today;
            dtdateProf.Rows.Add(drProf10);
            DataRow drProf11 = dtdateProf.NewRow();
            drProf11[0] = "TOMORROW";
            drProf11[1] = Resources.Resource.Search_Tomorrow;
            dtdateProf.Rows.Add(drProf11);
            DataRow drProf12 = dtdateProf.NewRow();
            drProf12[0] = "YESTERDAY";
            drProf12[1] = Resources.Resource.Search_Yesterday;
            dtdateProf.Rows.Add(drProf12);
            DataRow drProf13 = dtdateProf.NewRow();
            drProf13[0] = "THISWEEK";
            drProf13[1] = Resources.Resource.Search_Thisweek;
            dtdateProf.Rows.Add(drProf13);
            DataRow drProf14 = dtdateProf.NewRow();
            drProf14[0] = "LASTWEEK";
            drProf14[1] = Resources.Resource.Search_Lastweek;
            dtdateProf.Rows.Add(drProf14);
            DataRow drProf15 = dtdateProf.NewRow();
            drProf15[0] = "NEXTWEEK";
            drProf15[1] = Resources.Resource.Search_Nextweek;
            dtdateProf.Rows.Add(drProf15);
            DataRow drProf16 = dtdateProf.NewRow();
            drProf16[0] = "THISMONTH";
            drProf16[1] = Resources.Resource.Search_ThisMonth;
            dtdateProf.Rows.Add(drProf16);
            DataRow drProf17 = dtdateProf.NewRow();
            drProf17[0] = "NEXTMONTH";
            drProf17[1] = Resources.Resource.Search_NextMonth;
            dtdateProf.Rows.Add(drProf17);
            DataRow drProf18 = dtdateProf.NewRow();
            drProf18[0] = "LASTMONTH";
            drProf18[1] = Resources.Resource.Search_LastMonth;
            dtdateProf.Rows.Add(drProf18);
            DataRow drProf19 = dtdateProf.NewRow();
            drProf19[0] = "NEXT3MONTHS";
            drProf19[1] = Resources.Resource.Search_Next3months;
            dtdateProf.Rows.Add(drProf19);
            DataRow drProf20 = dtdateProf.NewRow();
            drProf20[0] = "LAST3MONTHS";
            drProf20[1] = Resources.Resource.Search_Last3months;
            dtdateProf.Rows.Add(drProf20);
            DataRow drProf21 = dtdateProf.NewRow();
            drProf21[0] = "NEXT6MONTHS";
            drProf21[1] = Resources.Resource.Search_Next6months;
            dtdateProf.Rows.Add(drProf21);
            DataRow drProf22 = dtdateProf.NewRow();
            drProf22[0] = "LAST6MONTHS";
            drProf22[1] = Resources.Resource.Search_Last6months;
            dtdateProf.Rows.Add(drProf22);
            DataRow drProf23 = dtdateProf.NewRow();
            drProf23[0] = "THISYEAR";
            drProf23[1] = Resources.Resource.Search_ThisYear;
            dtdateProf.Rows.Add(drProf23);
            DataRow drProf24 = dtdateProf.NewRow();
            drProf24[0] = "NEXTYEAR";
            drProf24[1] = Resources.Resource.Search_NextYear;
            dtdateProf.Rows.Add(drProf24);
            DataRow drProf25 = dtdateProf.NewRow();
            drProf25[0] = "LASTYEAR";
            drProf25[1] = Resources.Resource.Search_LastYear;
            dtdateProf.Rows.Add(drProf25);
            DataRow drProf26 = dtdateProf.NewRow();
            drProf26[0] = "EMPTY";
            drProf26[1] = Resources.Resource.strEmpty;
            dtdateProf.Rows.Add(drProf26);
        }
        /// <summary>
        /// Builds the six content rows in display order DV0001, DV0005, DV0006, DV0007, DV0004,
        /// DV0008; the IDs are the keys every other method matches on. All editable fields start as
        /// empty strings, and on an exception the error is shown and null is returned.
        /// </summary>
        private DataTable CreateContentSearchTable()
        {
            try
            {
                DataTable dt = new DataTable();
                DataColumn ID = new DataColumn("ID", System.Type.GetType("System.String"));
                DataColumn NAME = new DataColumn("NAME", System.Type.GetType("System.String"));
                DataColumn VALUE = new DataColumn("VALUE", System.Type.GetType("System.String"));
                DataColumn CRITERIA = new DataColumn("CRITERIA", System.Type.GetType("System.String"));
                DataColumn VALUE1 = new DataColumn("VALUE1", System.Type.GetType("System.String"));
                dt.Columns.Add(ID);
                dt.Columns.Add(NAME);
                dt.Columns.Add(VALUE);
                dt.Columns.Add(CRITERIA);
                dt.Columns.Add(VALUE1);
                DataRow row = dt.NewRow();
                row["ID"] = "DV0001";
                row["NAME"] = "Name, Desc, Notes:";
                row["VALUE"] = "";
                row["CRITERIA"] = "";
                row["VALUE1"] = "";
                dt.Rows.Add(row);

                DataRow row4 = dt.NewRow();
                row4["ID"] = "DV0005";
                row4["NAME"] = "Created Date:";
                row4["VALUE"] = "";
                row4["CRITERIA"] = "";
                row4["VALUE1"] = "";
                dt.Rows.Add(row4);
                DataRow row5 = dt.NewRow();
                row5["ID"] = "DV0006";
                row5["NAME"] = "Modified Date:";
                row5["VALUE"] = "";
                row5["CRITERIA"] = "";
                row5["VALUE1"] = "";
                dt.Rows.Add(row5);
                DataRow row6 = dt.NewRow();
                row6["ID"] = "DV0007";
                row6["NAME"] = "Doc. Status:";
                row6["VALUE"] = "";
                row6["CRITERIA"] = "";
                row6["VALUE1"] = "";
                dt.Rows.Add(row6);
                DataRow row7 = dt.NewRow();
                row7["ID"] = "DV0004";
                row7["NAME"] = "Text Inside Files:";
                row7["VALUE"] = "";
                row7["CRITERIA"] = "";
                row7["VALUE1"] = "";
                dt.Rows.Add(row7);
                DataRow row8 = dt.NewRow();
                row8["ID"] = "DV0008";
                row8["NAME"] = "Document ID:";
                row8["VALUE"] = "";
                row8["CRITERIA"] = "";
                row8["VALUE1"] = "";
                dt.Rows.Add(row8);


                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Stores the profile choice, reads both grids, builds a save-search dataset and runs the
        /// search only when at least one criterion is filled in. The results go to the session
        /// under DTSEARCH, the dataset under DSSAVESEARCH, and the client function UpdateMain is
        /// called.
        /// </summary>
        protected void btnSearch_Click(object sender, EventArgs e)
        {

            try
            {
                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.Advance_Search_Profile_Value, cmbProfile.Value?.ToString() + "♠1");
                DataTable dt = GetgrdContentvalues(grdContent); DataTable dtProperty = GetFileProfileProperties();
                bool blnIsExternal = false;
                // The external flag is only consulted for a real profile; with "Any" the plain
                // grid reader is used.
                if (cmbProfile.Value.ToString() != "PF-999")
                {
                blnIsExternal = Convert.ToBoolean(ExternalProfile.Value);
                }
                DataTable dtP;
                ClsProfile ObjProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);
                if (!blnIsExternal)
                { dtP = ObjProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtProperty); }
                else
                {
                    DataTable dtexternal = GetFileProfilePropertiesExternal();
                    dtP = ObjProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtProperty, ref dtexternal);
                }
                // The entered property values are shared through the session under
                // PPSearchProfile.
                Session["PPSearchProfile"] = dtP;
                EvlaVia.Classes.Search objsearch = new EvlaVia.Classes.Search();
                // CreateSaveSearch supplies the empty dataset whose table 0 and table 1
                // FilldsSaveProfileSearch fills.
                DataSet dsSaveSearch = objsearch.CreateSaveSearch();
                objsearch.StrCalledFrom = EvlaVia.Classes.Search.ECalledFrom.FromProfileSearch;

                bool blnpropsearch = false;
                if (dt.Rows.Count > 0)
                {
                    blnpropsearch = FilldsSaveProfileSearch(ref dsSaveSearch, dt, dtP);
                }
                // When no criterion was entered, no search runs and DTSEARCH keeps its previous
                // value, while DSSAVESEARCH is still replaced below.
                if (blnpropsearch)
                {
                    DataSet dsSearchResult = objsearch.Advance_Search_Execute(null, dsSaveSearch);
                    DataTable dtResult = objsearch.FillMainGrid(dsSearchResult);
                    Session["DTSEARCH"] = dtResult;
                }
                // Kept so the page can later be opened with SID "R" to refine this search.
                Session["DSSAVESEARCH"] = dsSaveSearch;
                objsearch = null;
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnsearch, this.GetType(), "", "window.UpdateMain()", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Appends one header row to table 0 and one row to table 1 for each non-empty profile
        /// value, and returns true when any criterion was non-empty. A document ID overrides
        /// everything else: the other content rows and all profile values are ignored. Example:
        /// DV0008 holding "D1234" sets PS_DOCID, turns the text flags to "N", sets SPROFILE "0" and
        /// returns true.
        /// </summary>
        private bool FilldsSaveProfileSearch(ref DataSet dsSaveSearch, DataTable dtcontentsearch, DataTable dtProfileSearch)
        {

            // A separate connection, since the page's objDB has already been closed by Page_Load
            // when the click handlers call this; it serves the user and group lookups.
            clsSQLDBOperation objDB1 = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB1.OpenConnection();

                DataRow dr = dsSaveSearch.Tables[0].NewRow();
                dr["SSNO"] = DBNull.Value;
                dr["SSNAME"] = DBNull.Value;
                dr["CONDFLG"] = 2;
                dr["SEARCHTEXT"] = "";
                dr["FROM_DT"] = DBNull.Value;
                dr["THROUGH_DT"] = DBNull.Value;
                dr["FILEMODE"] = DBNull.Value;
                dr["DAYS"] = DBNull.Value;
                bool blnpsdocid = false;
                bool blnpssearch = false;
                DataRow[] dr1 = dtcontentsearch.Select("ID='DV0008'");
                if (dr1.Length != 0 && dr1[0]["VALUE"].ToString().Trim() != "")
                {
                    blnpsdocid = true;
                    dr["PS_DOCID"] = dr1[0]["VALUE"].ToString().Trim();
                    blnpssearch = true;
                }
                // Each content row is matched by ID; rows whose VALUE is blank write "N" flags or
                // nulls for their columns.
                if (!blnpsdocid)
                {
                    foreach (DataRow drrow in dtcontentsearch.Rows)
                    {
                        if (drrow["ID"].ToString().Trim() == "DV0001")
                        {
                            if (drrow["VALUE"].ToString().Trim() != "")
                            {
                                // Text in DV0001 is searched in name, description, version and
                                // notes together; all four flags take the same value.
                                dr["SFNAME"] = "Y";
                                dr["SDESC"] = "Y";
                                dr["SVERSION"] = "Y";
                                dr["SNOTE"] = "Y";
                                dr["VERSION"] = 0;
                                dr["SEARCHTEXT"] = drrow["VALUE"].ToString().Trim();
                                blnpssearch = true;
                            }
                            else
                            {
                                dr["SFNAME"] = "N";
                                dr["SDESC"] = "N";
                                dr["SVERSION"] = "N";
                                dr["SNOTE"] = "N";
                                dr["VERSION"] = 0;
                                dr["SEARCHTEXT"] = "";
                            }
                        }
                        if (drrow["ID"].ToString().Trim() == "DV0004")//ID for the text inside files flag  
                        {
                            if (drrow["VALUE"].ToString().Trim() != "")
                            {
                                dr["SCONT"] = "Y";
                                dr["PS_TEXTINFILE"] = drrow["VALUE"].ToString().Trim();
                                blnpssearch = true;
                            }
                            else
                            {
                                dr["SCONT"] = "N";
                                dr["PS_TEXTINFILE"] = DBNull.Value;
                            }
                        }


                        if (drrow["ID"].ToString().Trim() == "DV0005")
                        {
                            if (drrow["VALUE"].ToString().Trim() != "")
                            {
                                dr["PS_CRDTCRITERIA"] = drrow["CRITERIA"].ToString().Trim();
                                dr["PS_CRDTVALUE"] = drrow["VALUE"].ToString().Trim();
                                // When both created and modified dates are filled in, DV0006 is
                                // handled after DV0005 in the table order, so FILEMODE ends as
                                // MODIFIEDDATE. Both FROM_DT and THROUGH_DT are set to today's
                                // date.
                                dr["FILEMODE"] = "CREATEDDATE";
                                dr["THROUGH_DT"] = GalbeRio.ModMain.String_to_Date(DateTime.Now.Date);
                                dr["FROM_DT"] = GalbeRio.ModMain.String_to_Date(DateTime.Now.Date);
                                blnpssearch = true;
                            }
                            else
                            {
                                dr["PS_CRDTCRITERIA"] = DBNull.Value;
                                dr["PS_CRDTVALUE"] = DBNull.Value;
                            }
                        }
                        if (drrow["ID"].ToString().Trim() == "DV0006")
                        {
                            if (drrow["VALUE"].ToString().Trim() != "")
                            {
                                dr["PS_MDDTCRITERIA"] = drrow["CRITERIA"].ToString().Trim();
                                dr["PS_MDDTVALUE"] = drrow["VALUE"].ToString().Trim();
                                dr["FILEMODE"] = "MODIFIEDDATE";
                                dr["THROUGH_DT"] = GalbeRio.ModMain.String_to_Date(DateTime.Now.Date);
                                dr["FROM_DT"] = GalbeRio.ModMain.String_to_Date(DateTime.Now.Date);
                                blnpssearch = true;
                            }
                            else
                            {
                                dr["PS_MDDTCRITERIA"] = DBNull.Value;
                                dr["PS_MDDTVALUE"] = DBNull.Value;
                            }
                        }
                        if (drrow["ID"].ToString().Trim() == "DV0007")
                        {
                            if (drrow["VALUE"].ToString().Trim() != "")
                            {
                                dr["FLAGNAME"] = drrow["VALUE"].ToString().Trim();
                                blnpssearch = true;
                            }
                            else
                            {
                                dr["FLAGNAME"] = DBNull.Value;
                            }
                        }
                    }
                }
                else
                {
                    // With a document ID only the columns that matter are set; SEARCHTEXT keeps
                    // the empty string given above.
                    dr["SFNAME"] = "N";
                    dr["SDESC"] = "N";
                    dr["SVERSION"] = "N";
                    dr["SNOTE"] = "N";
                    dr["PS_TEXTINFILE"] = "";
                    dr["SCONT"] = "N";
                    dr["SPROFILE"] = "0";
                    dr["FLAGNAME"] = DBNull.Value;
                }
                // Columns the page does not expose get fixed values: SPATH "Melranex", SFOLDERFILE
                // 1, the rest null.
                dr["SPATH"] = "Melranex";
                dr["CHECKEDBY"] = DBNull.Value;
                dr["FILECREATED"] = DBNull.Value;
                dr["SIZEMODE"] = DBNull.Value;
                dr["FSIZE"] = DBNull.Value;
                dr["OWNERID"] = DBNull.Value;
                dr["SFOLDERFILE"] = 1;



                if (!blnpsdocid)
                {
                    if (cmbProfile.Value.ToString() == "PF-999")
                    {
                        dr["SPROFILE"] = "0";
                    }
                    else
                    {
                        bool blnsearchprof = false;
                        // First checks whether any property has a non-empty value; SPROFILE
                        // becomes "1" only then, so a profile with all blanks searches like "Any".
                        if (dtProfileSearch.Rows.Count > 0)
                        {
                            foreach (DataRow dr5 in dtProfileSearch.Rows)
                            {
                                if (dr5["PROPERTYVALUE"].ToString().Trim() != "")
                                { blnsearchprof = true; }
                            }
                        }
                        if (blnsearchprof)
                        {
                            dr["SPROFILE"] = "1";
                            for (int j = 0; j < dtProfileSearch.Rows.Count; j++)
                            {
                                DataRow drProf = dtProfileSearch.Rows[j];
                                if (drProf["PROPERTYVALUE"].ToString().Trim() != "")
                                {
                                    DataRow drSaveSearchProfile = dsSaveSearch.Tables[1].NewRow();
                                    drSaveSearchProfile["PROFILENAME"] = this.cmbProfile.Text.ToString();
                                    drSaveSearchProfile["PROFILEID"] = this.cmbProfile.Value.ToString();
                                    drSaveSearchProfile["DATATYPE"] = drProf["DATATYPE"];
                                    drSaveSearchProfile["PROPERTYNAME"] = drProf["PROPERTYNAME"];
                                    drSaveSearchProfile["PROPERTYID"] = drProf["PROPERTYID"];
                                    // Criteria by data type: TEXT gives CONTAINS, STATIC gives IS
                                    // and is saved as Text, DATE takes the first word of the
                                    // value, anything else gives "=".
                                    if (drProf["DATATYPE"].ToString().ToUpperInvariant() == "TEXT")
                                    { drSaveSearchProfile["CRITERIA"] = "CONTAINS"; }
                                    else if (drProf["DATATYPE"].ToString().ToUpperInvariant() == "STATIC")
                                    { drSaveSearchProfile["CRITERIA"] = "IS"; drSaveSearchProfile["DATATYPE"] = "Text"; }
                                    else if (drProf["DATATYPE"].ToString().ToUpperInvariant() == "DATE")
                                    {
                                        drSaveSearchProfile["CRITERIA"] = drProf["PROPERTYVALUE"].ToString().Split(' ')[0];
                                    }
                                    else
                                    { drSaveSearchProfile["CRITERIA"] = "="; }
                                    // A DATE value arrives as "criteria value", so "IS THISWEEK"
                                    // is saved as CRITERIA "IS" and PROPERTYVALUE "THISWEEK".
                                    if (drProf["DATATYPE"].ToString().ToUpperInvariant() == "DATE")
                                    { drSaveSearchProfile["PROPERTYVALUE"] = drProf["PROPERTYVALUE"].ToString().Split(' ')[1]; }
                                    else if (drProf["DATATYPE"].ToString().ToUpperInvariant() == "USERGROUP")
                                    {
                                        // A USERGROUP value is a display name: it is looked up
                                        // first as a user's full name, then as a group name; "-1"
                                        // or an empty result counts as not found. When neither
                                        // matches, PROPERTYVALUE stays unset on the new row.
                                        // ShowProfileProperties turns the stored id back into a
                                        // name.
                                        string strSafeValue = drProf["PROPERTYVALUE"].ToString().Trim().Replace("'", "''");
                                        string strvalue = objDB1.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + strSafeValue + "'", false).ToString();
                                        if (strvalue == "-1" || strvalue == "")
                                        {
                                            strvalue = objDB1.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + strSafeValue + "'", false).ToString();
                                        }
                                        if (strvalue != "-1" && strvalue != "")
                                        {
                                            drSaveSearchProfile["PROPERTYVALUE"] = strvalue;
                                        }
                                    }
                                    else
                                    { drSaveSearchProfile["PROPERTYVALUE"] = drProf["PROPERTYVALUE"].ToString().Trim(); }


                                    // Every profile row is joined with AND, both to the other
                                    // properties and to the content criteria.
                                    drSaveSearchProfile["CONDITION"] = "AND";
                                    drSaveSearchProfile["WITHABOVE"] = "AND";
                                    dsSaveSearch.Tables[1].Rows.Add(drSaveSearchProfile);
                                    dsSaveSearch.Tables[1].AcceptChanges();
                                    blnpssearch = true;
                                }
                            }
                        }
                        else if (!blnsearchprof)
                        {
                            dr["SPROFILE"] = "0";
                        }
                    }
                }
                // The header row is added only after all its columns are set; the refine paths
                // then read it as Rows[0], so table 0 must be empty before this call.
                dr["TYPEOFSEARCH"] = "2";
                dr["SHOWCRITERIA"] = HDNFFID.Get("SHOWCRITERIA").ToString();
                dr["SRCH_IN_CURNT_FOLDER"] = false;
                dr["ARCHIVED"] = false;
                dr["SEARCHTAB"] = "WEBMAIN";
                dsSaveSearch.Tables[0].Rows.Add(dr);
                return blnpssearch;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // On an exception the header row is not added and false is returned, so
                // btnSearch_Click skips the search.
                return false;
            }
            finally
            {
                // The lookup connection is closed whether the method returns normally or through
                // the catch.
                if (objDB1 != null)
                {
                    objDB1.closeConnection();
                    objDB1.Dispose();
                }
            }
        }
        /// <summary>
        /// Builds a fresh content table from the editors in the grid's visible rows. Text rows take
        /// the text box with criteria "=", date rows take the editor chosen by their criteria
        /// combo, and the flag row takes the flag combo. A row whose editor is missing or has no
        /// value keeps the empty strings of CreateContentSearchTable.
        /// </summary>
        public DataTable GetgrdContentvalues(ASPxGridView gvContent)
        {
            DataTable dtContent = CreateContentSearchTable();
            DevExpress.Web.GridViewDataColumn col = (DevExpress.Web.GridViewDataColumn)gvContent.Columns["VALUE"];
            for (int i = 0; i <= gvContent.VisibleRowCount - 1; i++)
            {
                string Id = gvContent.GetRowValues(i, "ID").ToString();
                // For text rows VALUE and VALUE1 both hold the trimmed text.
                if (Id == "DV0004" || Id == "DV0001" || Id == "DV0008")
                {
                    ASPxTextBox txtProperty = grdContent.FindRowCellTemplateControl(i, col, "txtContPropVal") as ASPxTextBox;
                    if (txtProperty != null)
                    {
                        DataRow[] row = dtContent.Select("ID='" + Id + "'");
                        if (row.Length != 0)
                        {
                            row[0]["CRITERIA"] = "=";
                            row[0]["VALUE1"] = txtProperty.Text.Trim();
                            row[0]["VALUE"] = txtProperty.Text.Trim();
                        }
                    }
                }
                else if ((Id == "DV0006" || Id == "DV0005"))
                {
                    ASPxComboBox cmbCriteria = grdContent.FindRowCellTemplateControl(i, col, "cmbContDateCriteria") as ASPxComboBox;
                    if (cmbCriteria != null)
                    {
                        if (cmbCriteria.Value != null)
                        {
                            // "IS" takes a period code from the period combo, for example
                            // "THISMONTH".
                            if (cmbCriteria.Value.ToString() == "IS")
                            {
                                ASPxComboBox cmbDate = grdContent.FindRowCellTemplateControl(i, col, "CmbDatePropValue") as ASPxComboBox;
                                if (cmbDate != null)
                                {
                                    DataRow[] row = dtContent.Select("ID='" + Id + "'");
                                    if (row.Length != 0)
                                    {
                                        row[0]["CRITERIA"] = cmbCriteria.Value.ToString();
                                        row[0]["VALUE"] = Convert.ToString(cmbDate.Value).Trim();
                                    }
                                }
                            }
                            // "=", ">" and "<" take the date editor's value through
                            // Convert.ToString, so the text follows the current culture's date
                            // format.
                            if (cmbCriteria.Value.ToString() == "=" || cmbCriteria.Value.ToString() == ">" || cmbCriteria.Value.ToString() == "<")
                            {
                                ASPxDateEdit dtContPropValue = grdContent.FindRowCellTemplateControl(i, col, "DtContPropValue") as ASPxDateEdit;
                                if (dtContPropValue != null)
                                {
                                    DataRow[] row = dtContent.Select("ID='" + Id + "'");
                                    if (row.Length != 0)
                                    {
                                        row[0]["CRITERIA"] = cmbCriteria.Value.ToString();
                                        row[0]["VALUE"] = Convert.ToString(dtContPropValue.Value).Trim();
                                    }
                                }
                            }
                            // "IN" and "WITHIN" take the spin editor's number as text, for example
                            // "30".
                            if (cmbCriteria.Value.ToString() == "IN" || cmbCriteria.Value.ToString() == "WITHIN")
                            {
                                ASPxSpinEdit SpnPropValue = grdContent.FindRowCellTemplateControl(i, col, "SpnPropValue") as ASPxSpinEdit;
                                if (SpnPropValue != null)
                                {
                                    DataRow[] row = dtContent.Select("ID='" + Id + "'");
                                    if (row.Length != 0)
                                    {
                                        row[0]["CRITERIA"] = cmbCriteria.Value.ToString();
                                        row[0]["VALUE"] = Convert.ToString(SpnPropValue.Value).Trim();
                                    }
                                }
                            }
                        }
                    }
                }
                else if (Id == "DV0007")
                {
                    ASPxComboBox cmbFlag = grdContent.FindRowCellTemplateControl(i, col, "cmbFlag") as ASPxComboBox;
                    if (cmbFlag != null)
                    {
                        // VALUE1 gets the flag id and VALUE the flag name; FilldsSaveProfileSearch
                        // saves VALUE, so choosing the blank entry, id -1 with empty name, saves
                        // no flag.
                        if (cmbFlag.Value != null)
                        {
                            DataRow[] row = dtContent.Select("ID='" + Id + "'");
                            if (row.Length != 0)
                            {
                                row[0]["CRITERIA"] = "=";
                                row[0]["VALUE1"] = cmbFlag.Value.ToString().Trim();
                                row[0]["VALUE"] = cmbFlag.Text.ToString().Trim();
                            }
                        }
                    }
                }
            }
            return dtContent;
        }
        /// <summary>
        /// Loads a profile's property definitions (table 0), value lists (table 1), external data
        /// (table 2) and property map (table 4), copies saved values into table 0 when dtprofprop
        /// is given, then stores the tables in ViewState and the session and binds the property
        /// grid.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID, DataTable dtprofprop)
        {
            try
            {
                DataTable[] dtPropValues;
                ClsProfile ObjProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);

                ObjProfile.blndynamicfilename = true;


                dtPropValues = ObjProfile.GetProfilePropertiesDBValues(PROFILEID, "", true);

                if (dtPropValues.Length != 0)
                {
                    // The profile's ISEXTERNAL column of the first row decides the mode; it is
                    // stored as text that GrdProfileProps_RowDataBound compares with "False" and
                    // the click handlers pass to Convert.ToBoolean.
                    if (dtPropValues[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                    {
                        ExternalProfile.Value = "True";
                    }
                    else
                    {
                        ExternalProfile.Value = "False";
                    }
                    if (dtprofprop != null)
                    {
                        for (int i = 0; i < dtprofprop.Rows.Count; i++)
                        {

                            DataRow dr1 = dtprofprop.Rows[i];
                            if (dr1["PROPERTYVALUE"].ToString() != "")
                            {
                                // Saved rows are matched to property definitions by PROPERTYID;
                                // saved properties that no longer exist are skipped.
                                DataRow[] dr = dtPropValues[0].Select("PROPERTYID='" + dr1["PROPERTYID"].ToString().Trim() + "'");
                                if (dr.Length != 0)
                                {
                                    if (dr[0]["DATATYPE"].ToString().ToUpperInvariant().Trim() == "DATE")
                                    {
                                        // Rebuilds the "criteria value" form that the date editor
                                        // and FilldsSaveProfileSearch expect: CRITERIA "IS" and
                                        // value "THISWEEK" give "IS THISWEEK".
                                        dr[0]["PROPERTYVALUE"] = dr1["CRITERIA"]?.ToString() + " " + dr1["PROPERTYVALUE"]?.ToString();
                                    }
                                    else if (dr[0]["DATATYPE"].ToString().ToUpperInvariant().Trim() == "USERGROUP")
                                    {
                                        // Saved user or group ids become display names again: a
                                        // value starting with "UR" is a user id, one starting with
                                        // "GR" a group id, and any other value becomes an empty
                                        // string. Each such row opens and closes its own
                                        // connection.
                                        string strVal = "";
                                        clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                                        objDB.OpenConnection();
                                        if (dr1["PROPERTYVALUE"].ToString().StartsWith("UR"))
                                        {
                                            strVal = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dr1["PROPERTYVALUE"].ToString().Replace("'", "''") + "'", false).ToString();

                                        }
                                        else if (dr1["PROPERTYVALUE"].ToString().StartsWith("GR"))
                                        {
                                            strVal = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dr1["PROPERTYVALUE"].ToString().Replace("'", "''") + "'", false).ToString();
                                        }
                                        dr[0]["PROPERTYVALUE"] = strVal;
                                        objDB.closeConnection();
                                        objDB.Dispose();
                                    }
                                    else
                                    {
                                        dr[0]["PROPERTYVALUE"] = dr1["PROPERTYVALUE"];
                                    }
                                }
                            }
                        }
                        if (dtprofprop.Rows.Count == 0 && dtprofprop.Rows[0]["PROPERTYVALUE"].ToString() == "")
                        {
                            foreach (DataRow dr in dtPropValues[0].Rows)
                            {
                                dr["PROPERTYVALUE"] = "";
                            }
                        }
                    }
                    // Set before GrdProfileProps.DataBind because the row handler reads it while
                    // building each row.
                    CurProfilePropertyValues = dtPropValues[1];
                    Session["PPSearchProfile"] = dtPropValues[0];
                    GrdProfileProps.DataSource = dtPropValues[0];
                    // The same table is stored under two keys: ProfileProperty is read by the
                    // external row builder, DTProfileProps by GetFileProfileProperties.
                    ViewState["ProfileProperty"] = dtPropValues[0];
                    ViewState["DTProfileProps"] = dtPropValues[0];
                    ViewState["dtProfPropMap"] = dtPropValues[4];
                    // The external table is only written to ViewState when the helper returns one.
                    if (dtPropValues[2] != null)
                    { ViewState["DTProfileProps_External"] = dtPropValues[2]; }
                    // Binding raises GrdProfileProps_RowDataBound for every property row, which
                    // builds its editor.
                    GrdProfileProps.DataBind();
                    ArrayList propdesclist = new ArrayList();
                    // Descriptor list sent to the browser, one entry per property, in the same
                    // format as the DEPEN branch of Page_Load.
                    foreach (DataRow dr in dtPropValues[0].Rows)
                    {
                        propdesclist.Add(dr["KEY"] + "♠" + dr["EDITMASK"] + "♠" + dr["MASKTYPE"] + "♠" + dr["SAMPLE"] + "♠" + dr["UNIQUEVAL"] + "♠" + dr["PROPERTYID"]);
                    }
                    hfPropDS.Remove("PropDS");
                    hfPropDS.Set("PropDS", (object)propdesclist);
                    dtPropValues[0].Dispose();
                    dtPropValues[1].Dispose();
                    if (dtPropValues[2] != null)
                    {
                        dtPropValues[2].Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// A real profile shows its properties with no saved values; "Any" empties the property
        /// grid.
        /// </summary>
        protected void cmbProfile_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbProfile.Value.ToString() != "PF-999")
            {
                ShowProfileProperties(cmbProfile.Value.ToString(), null);
            }
            else
            {
                GrdProfileProps.DataSource = null;
                GrdProfileProps.DataBind();
            }
        }

        /// <summary>
        /// Builds the editor of each property row through ClsProfile. Only the exact text "False"
        /// in ExternalProfile takes the plain path; any other value uses the external builder,
        /// which also needs the external table, the lookup dataset and the property definitions
        /// from ViewState.
        /// </summary>
        protected void GrdProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                ClsProfile objProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);
                if (ExternalProfile.Value == "False")
                {
                    objProfile.CreateProfilePropertyGridRow(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues);
                }
                else
                {
                    DataTable dtExternal = GetFileProfilePropertiesExternal();
                    DataSet dsExternal = GetExternal_DS();
                    // A new dataset stands in when no lookup dataset was stored yet, so the
                    // builder always receives one.
                    if (dsExternal == null)
                    { dsExternal = new DataSet(); }
                    DataTable dtProperties = (DataTable)ViewState["ProfileProperty"];
                    objProfile.CreateProfilePropertyGridRow_External(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues, dtExternal, ref dsExternal, dtProperties, false);
                    // Stored back after every row because the builder receives the dataset by ref
                    // and may add lookup data later rows and postbacks rely on.
                    SetExternal_DS(dsExternal);
                }
            }
        }

        protected void GrdProfileProps_RowUpdating(object sender, GridViewUpdateEventArgs e)
        {
        }

        /// <summary>
        /// Hands the update panel to Common.RegisterUpdatePanel when it unloads.
        /// </summary>
        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, Page);
        }
        /// <summary>
        /// Lookup dataset for external profile rows, kept in ViewState under DSExternal_Lookup so
        /// it survives postbacks; it reads as null until first set.
        /// </summary>
        private void SetExternal_DS(DataSet DS)
        {
            ViewState["DSExternal_Lookup"] = DS;
        }
        private DataSet GetExternal_DS()
        {
            return ((DataSet)ViewState["DSExternal_Lookup"]);
        }
        private void SetFileProfilePropertiesExternal(DataTable DT)
        {
            ViewState["DTProfileProps_External"] = DT;
        }

        /// <summary>
        /// For each data row, fills the name label and makes the right editor in the VALUE cell
        /// appear, based on the row ID and its stored CRITERIA. Text rows show the text box, date
        /// rows show the criteria combo plus one of three editors, and the flag row shows a combo
        /// filled from FLAGMASTER.
        /// </summary>
        protected void grdContent_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == DevExpress.Web.GridViewRowType.Data)
                {
                    if (e.GetValue("ID").ToString() != "")
                    {
                        DevExpress.Web.GridViewDataColumn Namecol = (DevExpress.Web.GridViewDataColumn)grdContent.Columns["NAME"];
                        ASPxLabel lblContName = grdContent.FindRowCellTemplateControl(e.VisibleIndex, Namecol, "lblContName") as ASPxLabel;
                        if (lblContName != null)
                        {
                            lblContName.Visible = true;
                            lblContName.Value = e.GetValue("NAME").ToString().Trim();
                        }
                        // Text rows hide every other editor with Visible, so those editors are not
                        // rendered at all.
                        if (e.GetValue("ID").ToString() == "DV0004" || e.GetValue("ID").ToString() == "DV0001" || e.GetValue("ID").ToString() == "DV0008")
                        {
                            #region"For contents with ussual text field"
                            DevExpress.Web.GridViewDataColumn col = (DevExpress.Web.GridViewDataColumn)grdContent.Columns["VALUE"];
                            ASPxTextBox txtProperty = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "txtContPropVal") as ASPxTextBox;
                            if (txtProperty != null)
                            {
                                txtProperty.Visible = true;
                                if (e.GetValue("VALUE").ToString() != "")
                                {
                                    txtProperty.Text = e.GetValue("VALUE").ToString().Trim();
                                }
                            }
                            ASPxComboBox cmbCriteria = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "cmbContDateCriteria") as ASPxComboBox;
                            if (cmbCriteria != null)
                            {
                                cmbCriteria.Visible = false;
                            }
                            ASPxComboBox cmbDate = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "CmbDatePropValue") as ASPxComboBox;

                            if (cmbDate != null)
                            { cmbDate.Visible = false; }

                            ASPxDateEdit dtContPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "DtContPropValue") as ASPxDateEdit;
                            if (dtContPropValue != null)
                            {
                                dtContPropValue.Visible = false;
                            }


                            //SpnPropValue
                            ASPxSpinEdit SpnPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "SpnPropValue") as ASPxSpinEdit;
                            if (SpnPropValue != null)
                            {
                                SpnPropValue.Visible = false;
                            }
                            ASPxLabel lblContPropVal = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "lblContPropVal") as ASPxLabel;
                            if (lblContPropVal != null)
                            {
                                lblContPropVal.Visible = false;
                            }
                            ASPxImage img = grdContent.FindRowCellTemplateControl(e.VisibleIndex, Namecol, "imgTooltip") as ASPxImage;
                            if (img != null)
                            {
                                // The tooltip image only appears on the text-inside-files row, the
                                // same row whose name cell grdContent_HtmlDataCellPrepared wires
                                // to ShowPopup.
                                if (e.GetValue("ID").ToString() == "DV0004")
                                { img.Visible = true; }
                                else { img.Visible = false; }
                            }
                            #endregion
                        }
                        else if ((e.GetValue("ID").ToString() == "DV0006" || e.GetValue("ID").ToString() == "DV0005"))
                        {
                            DevExpress.Web.GridViewDataColumn col = (DevExpress.Web.GridViewDataColumn)grdContent.Columns["VALUE"];
                            #region"For contents with lookup field"
                            ASPxComboBox cmbCriteria = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "cmbContDateCriteria") as ASPxComboBox;

                            if (cmbCriteria != null)
                            {
                                // Fields start empty on every postback, so the lists are built
                                // here on demand when Page_Load did not build them.
                                if (dtCriteria == null)
                                { CreateDateTable(); }
                                cmbCriteria.DataSource = dtCriteria;
                                cmbCriteria.DataBind();
                                cmbCriteria.ValueField = "English";
                                cmbCriteria.TextField = "Reg_Lang";
                                cmbCriteria.Visible = true;
                                DevExpress.Web.GridViewDataItemTemplateContainer gridContainer = cmbCriteria.NamingContainer as DevExpress.Web.GridViewDataItemTemplateContainer;
                                // Each editor's client name carries the row's visible index, for
                                // example "cmbContDateCriteria1" for row 1, so client script can
                                // reach the editors of a particular row.
                                cmbCriteria.ClientInstanceName = string.Format("cmbContDateCriteria{0}", gridContainer.VisibleIndex);
                                if (e.GetValue("CRITERIA").ToString() != "")
                                {
                                    cmbCriteria.Value = e.GetValue("CRITERIA").ToString().Trim();
                                }
                            }
                            ASPxComboBox cmbDate = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "CmbDatePropValue") as ASPxComboBox;

                            if (cmbDate != null)
                            {
                                // The check is on dtCriteria while dtdate is bound;
                                // CreateDateTable builds both together, so a non-null dtCriteria
                                // means dtdate exists as well.
                                if (dtCriteria == null)
                                { CreateDateTable(); }
                                cmbDate.DataSource = dtdate;
                                cmbDate.DataBind();
                                cmbDate.ValueField = "English";
                                cmbDate.TextField = "Reg_Lang";
                                // The period combo shows for "IS" and also for a blank criteria,
                                // so a new date row starts with the period choice.
                                if (e.GetValue("CRITERIA").ToString().Trim() == "IS" || e.GetValue("CRITERIA").ToString().Trim() == "")
                                {
                                    cmbDate.ClientVisible = true;
                                    if (e.GetValue("VALUE").ToString() != "")
                                    {
                                        cmbDate.Value = e.GetValue("VALUE").ToString().Trim();
                                    }

                                }
                                else
                                {
                                    // ClientVisible false still renders the editor hidden, unlike
                                    // Visible false, so client script can show it when the
                                    // criteria changes.
                                    cmbDate.ClientVisible = false;
                                }
                                DevExpress.Web.GridViewDataItemTemplateContainer gridContainer = cmbDate.NamingContainer as DevExpress.Web.GridViewDataItemTemplateContainer;
                                cmbDate.ClientInstanceName = string.Format("CmbDatePropValue{0}", gridContainer.VisibleIndex);
                            }

                            ASPxDateEdit dtContPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "DtContPropValue") as ASPxDateEdit;
                            if (dtContPropValue != null)
                            {
                                if (e.GetValue("CRITERIA").ToString().Trim() == "=" || e.GetValue("CRITERIA").ToString().Trim() == "<" || e.GetValue("CRITERIA").ToString().Trim() == ">")
                                {
                                    dtContPropValue.ClientVisible = true;
                                    if (e.GetValue("VALUE").ToString() != "")
                                    {
                                        dtContPropValue.Value = e.GetValue("VALUE").ToString().Trim();
                                    }
                                }
                                else
                                {
                                    dtContPropValue.ClientVisible = false;

                                }
                                DevExpress.Web.GridViewDataItemTemplateContainer gridContainer = dtContPropValue.NamingContainer as DevExpress.Web.GridViewDataItemTemplateContainer;
                                dtContPropValue.ClientInstanceName = string.Format("DtContPropValue{0}", gridContainer.VisibleIndex);
                            }

                            //SpnPropValue
                            ASPxSpinEdit SpnPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "SpnPropValue") as ASPxSpinEdit;
                            ASPxLabel lblContPropVal = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "lblContPropVal") as ASPxLabel;
                            // The spin editor and its label are handled only when both are
                            // present, since they are shown and hidden together.
                            if (SpnPropValue != null && lblContPropVal != null)
                            {
                                if (e.GetValue("CRITERIA").ToString().Trim() == "IN" || e.GetValue("CRITERIA").ToString().Trim() == "WITHIN")
                                {
                                    SpnPropValue.ClientVisible = true; lblContPropVal.ClientVisible = true;
                                    if (e.GetValue("VALUE").ToString() != "")
                                    {
                                        // The stored value must be a whole number here; other text
                                        // throws and the exception goes to Common.Error_Display.
                                        SpnPropValue.Value = Convert.ToInt32(e.GetValue("VALUE").ToString().Trim());
                                    }

                                }
                                else
                                {
                                    SpnPropValue.ClientVisible = false;
                                    lblContPropVal.ClientVisible = false;
                                }
                                DevExpress.Web.GridViewDataItemTemplateContainer gridContainer = SpnPropValue.NamingContainer as DevExpress.Web.GridViewDataItemTemplateContainer;
                                SpnPropValue.ClientInstanceName = string.Format("SpnPropValue{0}", gridContainer.VisibleIndex);
                                lblContPropVal.ClientInstanceName = string.Format("lblContPropVal{0}", gridContainer.VisibleIndex);
                            }
                            ASPxImage img = grdContent.FindRowCellTemplateControl(e.VisibleIndex, Namecol, "imgTooltip") as ASPxImage;
                            if (img != null)
                            {
                                img.Visible = false;
                            }
                            #endregion
                        }
                        else if (e.GetValue("ID").ToString() == "DV0007")
                        {
                            // The flag row opens its own connection to load the flag list and
                            // closes it once the combo is bound.
                            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();
                            #region"For contents with ussual text field"
                            DevExpress.Web.GridViewDataColumn col = (DevExpress.Web.GridViewDataColumn)grdContent.Columns["VALUE"];
                            ASPxComboBox cmbFlag = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "cmbFlag") as ASPxComboBox;
                            using (DataTable dtFlag = objDB.cmdDataTable("SELECT FLAGID,FLGNAME,FLAGIMAGEID FROM FLAGMASTER ORDER BY FLGNAME"))
                            {
                                DataColumn Flgimgurl = new DataColumn("FLGIMGURL", System.Type.GetType("System.String"));
                                dtFlag.Columns.Add(Flgimgurl);
                                cmbFlag.ShowImageInEditBox = true;
                                cmbFlag.Visible = true;
                                foreach (DataRow dr in dtFlag.Rows)
                                {
                                    // Each flag's image path is built from its image id, so
                                    // FLAGIMAGEID 3 gives "images/Flags/3.png".
                                    dr["FLGIMGURL"] = "images/Flags/" + dr["FLAGIMAGEID"].ToString() + ".png";

                                }
                                // A blank entry with id -1 goes first so the user can clear the
                                // flag; GetgrdContentvalues then reads an empty name, and no flag
                                // is saved.
                                DataRow drNull = dtFlag.NewRow();
                                drNull["FLGNAME"] = "";
                                drNull["FLAGIMAGEID"] = -1;
                                drNull["FLAGID"] = -1;
                                drNull["FLGIMGURL"] = "images/Flags/-1.png";
                                dtFlag.Rows.InsertAt(drNull, 0);
                                cmbFlag.TextField = "FLGNAME";
                                cmbFlag.ValueField = "FLAGID";
                                cmbFlag.ImageUrlField = "FLGIMGURL";
                                cmbFlag.DataSource = dtFlag;
                                cmbFlag.DataBind();




                            }
                            // Set by Text rather than Value because the saved search stores the
                            // flag name, not its id.
                            cmbFlag.Text = e.GetValue("VALUE").ToString().Trim();
                            if (objDB != null)
                            {
                                objDB.closeConnection();
                                objDB.Dispose();
                            }
                            #endregion
                            ASPxComboBox cmbCriteria = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "cmbContDateCriteria") as ASPxComboBox;

                            if (cmbCriteria != null)
                            {
                                cmbCriteria.Visible = false;
                            }
                            ASPxComboBox cmbDate = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "CmbDatePropValue") as ASPxComboBox;

                            if (cmbDate != null)
                            {
                                cmbDate.Visible = false;
                            }

                            ASPxDateEdit dtContPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "DtContPropValue") as ASPxDateEdit;
                            if (dtContPropValue != null)
                            {
                                dtContPropValue.Visible = false;
                            }


                            //SpnPropValue
                            ASPxSpinEdit SpnPropValue = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "SpnPropValue") as ASPxSpinEdit;
                            if (SpnPropValue != null)
                            {
                                SpnPropValue.Visible = false;
                            }
                            ASPxLabel lblContPropVal = grdContent.FindRowCellTemplateControl(e.VisibleIndex, col, "lblContPropVal") as ASPxLabel;
                            if (lblContPropVal != null)
                            {
                                lblContPropVal.Visible = false;
                            }
                            ASPxImage img = grdContent.FindRowCellTemplateControl(e.VisibleIndex, Namecol, "imgTooltip") as ASPxImage;
                            if (img != null)
                            {
                                img.Visible = false;
                            }

                        }

                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Saves the refined criteria. For a saved search number it builds the header row, refuses
        /// when blnOthersSearch is set, and passes every column to the UPDATESAVESEARCH stored
        /// procedure, then refreshes the parent's saved-search tree. For "R" it refills the session
        /// dataset and asks the parent window to open its save dialog.
        /// </summary>
        protected void btnSaveRefinedCriteria_Click(object sender, EventArgs e)
        {
            try
            {
                if (SID != "R")
                {
                    if (blnOthersSearch)
                    {
                        // A search flagged by blnOthersSearch is not updated; the user gets
                        // message A49 and the method returns.
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }


                    EvlaVia.Classes.Search objsearch = new EvlaVia.Classes.Search();

                    // A fresh dataset, so the header row FilldsSaveProfileSearch adds is the
                    // Rows[0] read below.
                    dsSaveSearch = objsearch.CreateSaveSearch();
                    DataTable dt = GetgrdContentvalues(grdContent); DataTable dtProperty = GetFileProfileProperties();
                    bool blnIsExternal = false;
                    if (cmbProfile.Value.ToString() != "PF-999")
                    { blnIsExternal = Convert.ToBoolean(ExternalProfile.Value); }
                    DataTable dtP;
                    ClsProfile ObjProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);
                    if (!blnIsExternal)
                    { dtP = ObjProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtProperty); }
                    else
                    {
                        DataTable dtexternal = GetFileProfilePropertiesExternal();
                        dtP = ObjProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtProperty, ref dtexternal);
                    }
                    // The return value is not checked, so the update proceeds even when no
                    // criterion was entered.
                    Session["PPSearchProfile"] = dtP; FilldsSaveProfileSearch(ref dsSaveSearch, dt, dtP);
                    DataRow dr = dsSaveSearch.Tables[0].Rows[0];
                    
                    // The five lists are filled in step: the entry at the same position in each
                    // list describes the same procedure parameter.
                    ArrayList arrFld = new ArrayList();
                    ArrayList arrVal = new ArrayList();
                    ArrayList arrParamType = new ArrayList();
                    ArrayList arrParamDir = new ArrayList();
                    ArrayList arrParamLen = new ArrayList();

                    arrFld.Add("SSNAME");
                    // The search name comes from the hidden field set by FillProfileSaveSearch,
                    // not from the new header row, which holds null there.
                    arrVal.Add(((string)hdnfldname.Get("NAME")).ToString());
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(50);
                    arrFld.Add("CONDFLG");
                    arrVal.Add(dr["CONDFLG"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);
                    arrFld.Add("SFNAME");
                    arrVal.Add(dr["SFNAME"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SDESC");
                    arrVal.Add(dr["SDESC"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SCONT");
                    arrVal.Add(dr["SCONT"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SVERSION");
                    arrVal.Add(dr["SVERSION"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SNOTE");
                    arrVal.Add(dr["SNOTE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SPATH");
                    arrVal.Add(dr["SPATH"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(255);

                    arrFld.Add("FILECREATED");
                    arrVal.Add(dr["FILECREATED"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(6);

                    arrFld.Add("CHECKEDBY");
                    arrVal.Add(dr["CHECKEDBY"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(6);

                    arrFld.Add("FROM_DT");
                    if (dr["FROM_DT"].ToString() == "01-01-0001" | dr["FROM_DT"] == DBNull.Value)
                    { arrVal.Add(DBNull.Value); }
                    else
                    {
                        string[] dateparts = dr["FROM_DT"].ToString().Split('/');
                        string demod = dateparts[0];
                        string demoy = dateparts[2];
                        string demoM = dateparts[1];
                        DateTime demof = new DateTime(Convert.ToInt32(demoy), Convert.ToInt32(demod), Convert.ToInt32(demoM));

                        arrVal.Add(demof);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.DateTime);
                    arrParamLen.Add(8);

                    arrFld.Add("THROUGH_DT");
                    if (dr["THROUGH_DT"].ToString() == "01-01-0001" | dr["THROUGH_DT"] == DBNull.Value)
                    {
                        arrVal.Add(DBNull.Value);
                    }
                    else
                    {
                        string[] dateparts1 = dr["THROUGH_DT"].ToString().Split('/');
                        string demoy1 = dateparts1[0];
                        string demoM1 = dateparts1[2];
                        string demoth = dateparts1[1];
                        DateTime demot = new DateTime(Convert.ToInt32(demoM1), Convert.ToInt32(demoy1), Convert.ToInt32(demoth));
                        arrVal.Add(demot);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.DateTime);
                    arrParamLen.Add(8);

                    arrFld.Add("FILEMODE");
                    arrVal.Add(dr["FILEMODE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(20);

                    arrFld.Add("DAYS");
                    arrVal.Add(dr["DAYS"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Int);
                    arrParamLen.Add(4);

                    arrFld.Add("SIZEMODE");
                    arrVal.Add(dr["SIZEMODE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(15);

                    arrFld.Add("FSIZE");
                    arrVal.Add(dr["FSIZE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(15);

                    arrFld.Add("OWNERID");
                    arrVal.Add(dr["OWNERID"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(6);

                    arrFld.Add("SPROFILE");
                    arrVal.Add(dr["SPROFILE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    // The declared length is the text length of SPROFILE, which is "0" or "1" and
                    // so always 1.
                    arrParamLen.Add(dr["SPROFILE"].ToString().Length);

                    arrFld.Add("STEXT");
                    arrVal.Add(dr["STEXT"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(50);

                    arrFld.Add("VERSION");
                    arrVal.Add(dr["VERSION"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Int);
                    arrParamLen.Add(3);

                    arrFld.Add("SEARCHTEXT");
                    arrVal.Add(dr["SEARCHTEXT"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(500);

                    arrFld.Add("FLAGNAME");
                    arrVal.Add(dr["FLAGNAME"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);
                    arrParamLen.Add(50);

                    arrFld.Add("SFOLDERFILE");
                    arrVal.Add(dr["SFOLDERFILE"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.SmallInt);
                    arrParamLen.Add(3);

                    arrFld.Add("SOWNER");
                    // The owner is set to the current application user.
                    arrVal.Add(clsAppSetting.ApplicationSetting.UserID);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(6);

                    arrFld.Add("SECURITY");
                    // SECURITY "0" is kept; any other value is saved as "1".
                    if (((string)hdnfldname.Get("SECURITY")).ToString() == "0")
                    { arrVal.Add("0"); }
                    else
                    {
                        arrVal.Add("1");
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("TYPEOFSEARCH");
                    arrVal.Add(dr["TYPEOFSEARCH"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SHOWCRITERIA");
                    arrVal.Add(dr["SHOWCRITERIA"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(1);

                    arrFld.Add("SRCH_IN_CURNT_FOLDER");
                    arrVal.Add(dr["SRCH_IN_CURNT_FOLDER"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Bit);
                    arrParamLen.Add(1);

                    arrFld.Add("ARCHIVED");
                    arrVal.Add(dr["ARCHIVED"]);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Bit);
                    arrParamLen.Add(1);

                    arrFld.Add("SSNO");
                    // SSNO carries the SID, which identifies the saved search row to update.
                    arrVal.Add(this.SID);
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.Char);
                    arrParamLen.Add(6);

                    arrFld.Add("PS_CRDTCRITERIA");
                    // An empty date criteria is sent as DBNull with length 0; otherwise the text
                    // goes with its own length. The same pattern follows for the other PS_
                    // columns.
                    if (dr["PS_CRDTCRITERIA"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {

                        arrVal.Add(dr["PS_CRDTCRITERIA"].ToString());
                        arrParamLen.Add(dr["PS_CRDTCRITERIA"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.NVarChar);

                    arrFld.Add("PS_CRDTVALUE");
                    if (dr["PS_CRDTVALUE"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {
                        arrVal.Add(dr["PS_CRDTVALUE"].ToString());
                        arrParamLen.Add(dr["PS_CRDTVALUE"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.NVarChar);

                    arrFld.Add("PS_MDDTCRITERIA");
                    if (dr["PS_MDDTCRITERIA"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {
                        arrVal.Add(dr["PS_MDDTCRITERIA"]);
                        arrParamLen.Add(dr["PS_MDDTCRITERIA"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.NVarChar);

                    arrFld.Add("PS_MDDTVALUE");
                    if (dr["PS_MDDTVALUE"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {
                        arrVal.Add(dr["PS_MDDTVALUE"].ToString());
                        arrParamLen.Add(dr["PS_MDDTVALUE"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.NVarChar);

                    arrFld.Add("PS_TEXTINFILE");
                    if (dr["PS_TEXTINFILE"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {
                        arrVal.Add(dr["PS_TEXTINFILE"].ToString());
                        arrParamLen.Add(dr["PS_TEXTINFILE"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.NVarChar);

                    arrFld.Add("PS_DOCID");
                    if (dr["PS_DOCID"].ToString() == "")
                    { arrVal.Add(DBNull.Value); arrParamLen.Add(0); }
                    else
                    {
                        arrVal.Add(dr["PS_DOCID"]);
                        arrParamLen.Add(dr["PS_DOCID"].ToString().Length);
                    }
                    arrParamType.Add(1);
                    arrParamDir.Add(System.Data.SqlDbType.VarChar);

                    // With profile criteria the profile rows are flattened into separator-joined
                    // strings, one per column, each ending in the separator. Two rows with
                    // PROPERTYID P1 and P2 give "P1♠P2♠". WITHABOVE is not joined: it keeps only
                    // the last row's value.
                    if (dr["SPROFILE"].ToString() == "1")
                    {
                        string strProfId = null, strPropId = null, strPropVal = null, strcondition = null, strcriteria = null, strwithabove = null;
                        foreach (DataRow drProf in dsSaveSearch.Tables[1].Rows)
                        {
                            if (!string.IsNullOrEmpty(strProfId))
                            {
                                strProfId = strProfId + "♠" + drProf["PROFILEID"].ToString(); strPropId = strPropId + "♠" + drProf["PROPERTYID"].ToString(); strPropVal = strPropVal + "♠" + drProf["PROPERTYVALUE"].ToString(); strcondition = strcondition + "♠" + drProf["CONDITION"].ToString(); strcriteria = strcriteria + "♠" + drProf["CRITERIA"].ToString();
                            }
                            else
                            {
                                strProfId = drProf["PROFILEID"].ToString(); strPropId = drProf["PROPERTYID"].ToString(); strPropVal = drProf["PROPERTYVALUE"].ToString(); strcondition = drProf["CONDITION"].ToString(); strcriteria = drProf["CRITERIA"].ToString();
                            }
                            strwithabove = drProf["WITHABOVE"].ToString();
                        }
                        strProfId = strProfId + "♠";
                        strPropId = strPropId + "♠";
                        strPropVal = strPropVal + "♠";
                        strcondition = strcondition + "♠";
                        strcriteria = strcriteria + "♠";
                        arrFld.Add("PROFILEID");
                        arrVal.Add(strProfId);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strProfId.Length);

                        arrFld.Add("PROPERTYID");
                        arrVal.Add(strPropId);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strPropId.Length);

                        arrFld.Add("CONDITION");
                        arrVal.Add(strcondition);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strcondition.Length);

                        arrFld.Add("CRITERIA");
                        arrVal.Add(strcriteria);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strcriteria.Length);

                        arrFld.Add("PROPERTYVALUE");
                        arrVal.Add(strPropVal);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strPropVal.Length);

                        

                        arrFld.Add("WITHABOVE");
                        arrVal.Add(strwithabove);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(strwithabove.Length);
                    }
                    else
                    {
                       
                        // Without profile criteria all six profile parameters are sent as DBNull
                        // with length 0.
                        arrFld.Add("PROFILEID");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);

                        arrFld.Add("PROPERTYID");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);

                        arrFld.Add("CONDITION");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);

                        arrFld.Add("CRITERIA");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);

                        arrFld.Add("PROPERTYVALUE");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);

                        

                        arrFld.Add("WITHABOVE");
                        arrVal.Add(DBNull.Value);
                        arrParamType.Add(1);
                        arrParamDir.Add(System.Data.SqlDbType.NVarChar);
                        arrParamLen.Add(0);
                    }
                    // A new connection, because Page_Load's was closed; the finally block closes
                    // it even when the procedure throws.
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    try
                    {
                        objDB.OpenConnection();
                        objDB.storeProcedureNonQuery("UPDATESAVESEARCH", arrFld,arrVal);
                    }
                    finally
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                    }
                    // Asks the parent window to refresh its saved-search tree after the update.
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSaveRefinedCriteria, this.GetType(), "", "window.parent.UpdatemainSearch('SearchTreeSS')", true);
                }
                else
                {
                    // Refine mode reads the grids the same way as the saved-search branch, but
                    // keeps the result in the session instead of the database.
                    DataTable dt = GetgrdContentvalues(grdContent); DataTable dtProperty = GetFileProfileProperties();
                    bool blnIsExternal = false;
                    if (cmbProfile.Value.ToString() != "PF-999")
                    { blnIsExternal = Convert.ToBoolean(ExternalProfile.Value); }
                    DataTable dtP;
                    ClsProfile ObjProfile = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);
                    if (!blnIsExternal)
                    { dtP = ObjProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtProperty); }
                    else
                    {
                        DataTable dtexternal = GetFileProfilePropertiesExternal();
                        dtP = ObjProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtProperty, ref dtexternal);
                    }
                    // The session dataset loaded in Page_Load is emptied first so
                    // FilldsSaveProfileSearch leaves exactly one header row and only the current
                    // profile rows.
                    dsSaveSearch.Tables[0].Rows.Clear();
                    dsSaveSearch.Tables[1].Rows.Clear();
                    Session["PPSearchProfile"] = dtP; FilldsSaveProfileSearch(ref dsSaveSearch, dt, dtP);
                    Session["DSSAVESEARCH"] = dsSaveSearch;
                    // Passes the SID with "#2" appended, so the parent's save dialog receives
                    // "R#2".
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSaveRefinedCriteria, this.GetType(), "", "window.parent.ShowSaveSearch('" + this.SID + "#2')", true);
                }

            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// External property table kept in ViewState under DTProfileProps_External; null when the
        /// current profile has none.
        /// </summary>
        private DataTable GetFileProfilePropertiesExternal()
        {
            return ((DataTable)ViewState["DTProfileProps_External"]);
        }

        /// <summary>
        /// Adds a mouse-over popup only to the name cell of the text-inside-files row.
        /// </summary>
        protected void grdContent_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.GetValue("ID").ToString() == "DV0004")
            {
                if (e.DataColumn.FieldName == "NAME")
                { e.Cell.Attributes.Add("onmouseover", "ShowPopup(this);"); }
            }

        }
        /// <summary>
        /// Property table for the current profile in ViewState; the DEPEN branch writes it and the
        /// search and save handlers read it through GetFileProfileProperties.
        /// </summary>
        private void SetFileProfileProperties(DataTable DT)
        {
            ViewState["DTProfileProps"] = DT;
        }
        private DataTable GetFileProfileProperties()
        {
            return ((DataTable)ViewState["DTProfileProps"]);
        }

        /// <summary>
        /// Page method called from client script to check one property value. It returns two parts
        /// joined by the separator: the mask result and the uniqueness result. With an empty mask
        /// and unqval "false" the result is "FALSE♠FALSE"; the session key PROPERTYFORMFFID must be
        /// set, or the ToString call on it throws.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
        {
            string result = "";
            ClsProfile objprof = new ClsProfile(ClsProfile.eCalledFrom.ProfileSearch);
            objprof.strfilefolderid = System.Web.HttpContext.Current.Session["PROPERTYFORMFFID"].ToString();
            // An empty mask skips mask checking and yields "FALSE"; a value that passes yields
            // "TRUE", and a failure yields the helper's error text.
            if (mask != "")
            {
                // Every separator character in the mask is turned into a backslash before
                // validation.
                mask = mask.Replace("♠", "\\");
                // Validation always uses the en-US culture, whatever the user's own culture is.
                if (!objprof.ValidateMask(strval, mask, System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), masktype))
                { result = objprof.STRERRORSTRING; }
                else
                {
                    result = "TRUE";
                }
            }
            else
            { result = "FALSE"; }
            if (unqval.ToUpper() == "TRUE")
            {
                // When uniqueness is requested, a false result from CheckUniqueVal appends "TRUE"
                // and a true result appends the duplicate message; when it is not requested,
                // "FALSE" is appended.
                if (!objprof.CheckUniqueVal(prop, strval))
                {
                    result = result + "♠" + "TRUE";
                }
                else
                {
                    result = result + "♠" + "Duplicate values are not allowed";
                }
            }
            else
            {
                result = result + "♠" + "FALSE";
            }
            return result;
        }
    }
}
