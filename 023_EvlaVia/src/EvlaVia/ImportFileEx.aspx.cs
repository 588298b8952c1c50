/*
 * Stages files, lets the user set each file's profile properties, name, description, notes,
 * section, flag and workflow, and then saves every file to the database. Staged state lives in
 * ViewState["DSFiles"]: an IMPORTFILES row per file keyed by FILEQUEUEID, a property table named
 * by that id and, for external profiles, one named id + "_Ext". The panel shows one selected file,
 * and its edits are copied back before another file is shown or anything is validated. Page_Load
 * routes postbacks by event argument, and ImportFileToDB saves each file through NEWFILE, building
 * folders through CREATEFOLDERPATH in the second filing mode.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.IO;
using System.IO.Compression;
using System.Web.Services;
using System.Collections;
using System.Configuration;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using DevExpress.Data;
using System.Threading;
using System.Data.OleDb;
using System.Linq;
using System.Drawing;

using System.Xml.Linq;
using System.Globalization;

using Microsoft.Win32;
using JalraVex;

using messages = global::Resources.messages;
using Resource = global::Resources.Resource;

using DBOperation;
using System.Security.Policy;
using obveFen;
using System.Runtime.InteropServices;



namespace EvlaVia
{
    public partial class ImportFileEx : System.Web.UI.Page
    {

        /// <summary>
        /// Target folder id, read from the FDID query value on each branch that needs it. In the
        /// second filing mode ImportFileToDB overwrites it with the folder it resolves or creates
        /// for each file, so code after that point in the same request sees that folder, not the
        /// page's.
        /// </summary>
        public string FolderID = "";
        string propidBeingUpdated = "";
        /// <summary>
        /// Value lists for the profile being shown. It is not kept in ViewState, so every branch
        /// that rebinds GrdProfileProps sets it first; GrdProfileProps_RowDataBound hands it to the
        /// row builders for each row.
        /// </summary>
        private System.Data.DataTable CurProfilePropertyValues;
        /// <summary>
        /// True only while the ADDSTATICVALUE branch runs; GrdProfileProps_RowDataBound passes it
        /// to the external row builder, so rows bound in that window are built with it set.
        /// </summary>
        bool blnNewStaticValAdded = false;
        /// <summary>
        /// Runs before controls are created, so resource strings, number formats and dates on this
        /// page all follow the LNCulture app setting; the false argument tells CultureInfo to
        /// ignore user overrides of that culture on the machine.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Sets the upload size limit and the theme before the control tree is built. The limit is
        /// in bytes, as Page_Load divides it by 1024 twice to show megabytes; a missing maxsize
        /// setting gives Convert.ToInt32(null), which is 0. A theme cookie wins, and without one
        /// the default theme name is used.
        /// </summary>
        protected override void OnPreInit(EventArgs e)
        {
            ASPxUploadControl1.ValidationSettings.MaxFileSize = Convert.ToInt32(ConfigurationManager.AppSettings["maxsize"]);

            HttpCookie cookie = Request.Cookies["theme"];
            if (cookie != null)
                ASPxWebControl.GlobalTheme = cookie.Value;
            else
                ASPxWebControl.GlobalTheme = "MetropolisBlue";
        }
        /// <summary>
        /// Routes every request. On first load it picks the filing mode, fills the profile,
        /// section, flag and workflow lists and, for DRAGFILE=T, stages the session's dragged
        /// files. On postback the __EVENTARGUMENT value chooses the work: duplicate answers, added
        /// static values, dependent values (DEPEN) and mapping refreshes (MAP), then in a second
        /// chain validation with import, attached files, selection change and the two filing mode
        /// switches. The finally block registers HideProcessWindow() on every request, including
        /// failed ones.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs first on every request, before any ViewState or database access.
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // The label text is a format string whose {0} receives the limit in megabytes,
                    // rounded to two places: a maxsize of 5000000 bytes gives 5000000 / 1048576 =
                    // 4.768..., shown as 4.77.
                    lblMaxFileSize.Text = string.Format(lblMaxFileSize.Text, Math.Round((Convert.ToDecimal(ASPxUploadControl1.ValidationSettings.MaxFileSize) / 1024 / 1024), 2));
                    GrdAttachments.ControlStyle.BackColor = Color.White;
                    this.GrdAttachments.SettingsText.EmptyDataRow = Resource.DragFileHere;
                    // Pages opened with OPENFROM=EXTERNAL hide the filing mode row; the same flag
                    // later makes the import call ImportFileToDB(true), which turns name clashes
                    // into new versions.
                    if (Request["OPENFROM"] == "EXTERNAL")
                    {
                        trFilingMode.Attributes.Add("class", "hide");
                    }
                    FolderID = Request["FDID"];
                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        // Both checks always run, since | does not short-circuit. Either one true
                        // puts the page in the second filing mode (index 1), the mode in which
                        // ImportFileToDB builds folder paths from mapped locations; otherwise
                        // files go into the FDID folder.
                        bool cab_restricted = Common.IsCabinetRestricted(FolderID);
                        if (objProfile.IsDefaultDynamicProfile(FolderID) | cab_restricted)
                            RdgFilingMode.SelectedIndex = 1;
                        else
                            RdgFilingMode.SelectedIndex = 0;

                        objProfile.blnShowDynProp = true;
                        objProfile.blnFillInherited = true;
                        objProfile.blndynamicfilename = true;

                        // An empty id means no file has been chosen yet; GetSelectedFileQueueID
                        // then falls back to the first staged file and SelectDefaultFileQueueID
                        // selects it in the grid.
                        ViewState["SelectedFileQueueID"] = "";


                        if (RdgFilingMode.SelectedIndex == 0)
                        {
                            // Fills DDLProfiles with the folder's profiles and keeps the id
                            // returned by the fill as the default; in this mode AddFileToGrid
                            // stamps that profile on new files when the box has no value.
                            ViewState["DefaultProfileID"] = objProfile.FillFolderProfilesDDL(DDLProfiles, FolderID, false);

                            // With a GetAutoProfileCount below one the radio list is disabled both
                            // on the server and in the browser, so the page stays in the first
                            // mode; the BASLOC count check further down can turn the browser side
                            // back on.
                            if (objProfile.GetAutoProfileCount(FolderID) < 1)
                            {
                                RdgFilingMode.Enabled = false;
                                RdgFilingMode.ClientEnabled = false;
                            }
                        }
                        else
                        {
                            {
                                // A restricted cabinet fills the box without a folder id, passing
                                // "" where FolderID would go; both calls pass "-1".
                                if (cab_restricted)
                                    objProfile.GetProfileBasedFiling(DDLProfiles, "-1", "");
                                else
                                    objProfile.GetProfileBasedFiling(DDLProfiles, "-1", FolderID);
                            }

                            // In this mode the default is whatever value the fill left selected,
                            // which may be null.
                            ViewState["DefaultProfileID"] = DDLProfiles.Value;

                            // With no manual profiles the mode switch is locked, as is done for a
                            // restricted cabinet just below.
                            if (objProfile.GetManualProfileCount(FolderID) < 1)
                            {
                                RdgFilingMode.Enabled = false;
                                RdgFilingMode.ClientEnabled = false;
                            }

                            if (cab_restricted)
                            {
                                RdgFilingMode.Enabled = false;
                                RdgFilingMode.ClientEnabled = false;
                            }
                        }

                    }
                    // Called directly rather than through a browser event, so the selected
                    // profile's properties and its workflows are shown before the first render.
                    DDLProfiles_SelectedIndexChanged(sender, e);

                    // The section DataSet is kept in ViewState because AddFileToGrid asks it for
                    // the default section of every file added on later postbacks.
                    using (ClsSection objSection = new ClsSection())
                        ViewState["DSSection"] = objSection.FillFolderSectionDDL(DDLSection, FolderID);

                    // Opened for the flag list and the BASLOC count below; it is closed at the end
                    // of this first-load branch.
                    DBOperation.clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());

                    objSQLDBOperation.OpenConnection();

                    using (System.Data.DataTable dtflag = objSQLDBOperation.cmdDataTable("SELECT FLAGID,FLGNAME,FLAGIMAGEID FROM FLAGMASTER ORDER BY FLGNAME"))
                    {
                        // Adds an image URL column built from each row's FLAGIMAGEID, e.g. image
                        // id 7 gives images/Flags/7.png, shown in the combo's edit box.
                        System.Data.DataColumn clflagimgurl = new DataColumn("FLGIMGURL", System.Type.GetType("System.String"));
                        dtflag.Columns.Add(clflagimgurl);
                        cmbFlag.ShowImageInEditBox = true;
                        foreach (System.Data.DataRow dr in dtflag.Rows)
                            dr["FLGIMGURL"] = "images/Flags/" + dr["FLAGIMAGEID"] + ".png";

                        // A blank first row with FLAGID -1 lets the user choose no flag; it is
                        // inserted at index 0 before binding so it appears at the top of the list.
                        System.Data.DataRow newrow = dtflag.NewRow();

                        newrow["FLGNAME"] = "";
                        newrow["FLAGIMAGEID"] = -1;
                        newrow["FLAGID"] = -1;
                        newrow["FLGIMGURL"] = "images/Flags/-1.png";

                        dtflag.Rows.InsertAt(newrow, 0);

                        cmbFlag.TextField = "FLGNAME";
                        cmbFlag.ValueField = "FLAGID";
                        cmbFlag.ImageUrlField = "FLGIMGURL";
                        cmbFlag.DataSource = dtflag;
                        cmbFlag.DataBind();
                    }

                    // The workflow library reads its connection string from a shared setting, so
                    // it is assigned before the Workflow object is created.
                    JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                    var wfb = new JalraVex.MelranexWorkflow.Workflow();
                    using (System.Data.DataTable dtAvtWorkFlow = wfb.GetAvailableWorkflow(ViewState["DefaultProfileID"].ToString(), clsAppSetting.ApplicationSetting.UserID))
                    {
                        // A blank row at index 0 (first two columns empty) and Value "" leave no
                        // workflow chosen by default; SetFileProfileProperties copies DDLWF.Value
                        // into each file's WFID, and ImportFileToDB sends an empty WFID as NULL.
                        System.Data.DataRow nRow = dtAvtWorkFlow.NewRow();
                        nRow[0] = "";
                        nRow[1] = "";
                        dtAvtWorkFlow.Rows.InsertAt(nRow, 0);

                        DDLWF.TextField = "WFNAME";
                        DDLWF.ValueField = "WFID";
                        DDLWF.DataSource = dtAvtWorkFlow;
                        DDLWF.Items.Clear();
                        DDLWF.DataBind();
                        DDLWF.Value = "";
                    }
                    wfb.Dispose();

                    // Counts profile mappings to BASLOC across all profiles. This runs after the
                    // checks above, so its ClientEnabled value overrides theirs in the browser,
                    // while the server-side Enabled value they set stays as it was.
                    object strcnt = objSQLDBOperation.cmdExecuteScalar("SELECT COUNT(PM.PROFILEID) FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'");
                    if (Convert.ToInt32(strcnt) > 0)
                    {
                        RdgFilingMode.ClientEnabled = true;
                    }
                    else
                    {
                        RdgFilingMode.ClientEnabled = false;
                    }

                    // When editing a document the upload control is disabled in the browser, so
                    // only the files already staged can be saved.
                    if (Request["OPENFROM"] == "EDITDOC")
                    {
                        ASPxUploadControl1.ClientEnabled = false;
                    }

                    // Dragged files arrive through the session as entries separated by ♠, each
                    // "name|path|queueid". They are passed with completeAsDragFile true, which
                    // skips the upload folder test and rebinds the file grid after each added
                    // file.
                    if (Request["DRAGFILE"] != null && Request["DRAGFILE"].ToString() == "T" && Session["DRAGFILE"] != null)
                    {
                        string[] fileCollection = Session["DRAGFILE"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        ProcessAttachedFiles(fileCollection, true);
                    }

                    if (objSQLDBOperation != null)
                    {
                        objSQLDBOperation.closeConnection();
                        objSQLDBOperation.Dispose();
                    }
                }
                else if (Request[postEventArgumentID] == "DUPLICATE_SAVE")
                {
                    ProcessPendingDuplicateFile(true);
                }
                else if (Request[postEventArgumentID] == "DUPLICATE_SKIP")
                {
                    ProcessPendingDuplicateFile(false);
                }
                else if (Request[postEventArgumentID].Contains("ADDSTATICVALUE"))
                {
                    string strargument = HttpUtility.UrlDecode(Request[postEventArgumentID].Replace("ADDSTATICVALUE", "").ToString());

                    string[] args = strargument.Split('_');
                    FolderID = Request["FDID"];
                    DataSet dsArg;
                    // Before changing anything, the grid's current entries are read back into the
                    // selected file's tables, so edits made since the last postback are not lost
                    // when the grid is rebound.
                    System.Data.DataTable dtExt = GetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString());
                    blnNewStaticValAdded = true; using (System.Data.DataTable dtCommon = (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]))
                    {
                        // External profiles also keep a _Ext table;
                        // GetProfilePropertiesGridValues_External updates dtExt by reference, and
                        // it is stored back as well.
                        if (Convert.ToBoolean(ExternalProfile.Value))
                        {
                            using (ClsProfile objProfile = new ClsProfile())
                            {
                                objProfile.blnShowDynProp = true;
                                objProfile.blnFillInherited = true;
                                objProfile.blndynamicfilename = true;
                                SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtCommon, ref dtExt), true);
                                SetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString(), dtExt);
                            }
                        }
                        else
                        {
                            using (ClsProfile objProfile = new ClsProfile())
                            {
                                objProfile.blnShowDynProp = true;
                                objProfile.blnFillInherited = true;
                                objProfile.blndynamicfilename = true;
                                SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtCommon), true);
                            }
                        }
                    }

                    // Rereads the file's table after the save above and writes the new value into
                    // the row whose KEY matches the sent key; no match leaves the table as it was.
                    System.Data.DataTable dt = GetFileProfileProperties(GetSelectedFileQueueID());
                    int intkey = Convert.ToInt32(args[1]);
                    string strmockval = args[2].Split('♠')[1];
                    if (strmockval.Contains("♣"))
                        strmockval = strmockval.Replace("♣", "_");

                    GridViewRow agvrr = GrdProfileProps.Rows[intkey];
                    DataRow[] filtrar = dt.Select("KEY ='" + intkey + "'");
                    if (filtrar.Length != 0)
                    {
                        filtrar[0]["PROPERTYVALUE"] = strmockval;
                    }
                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), dt, true);
                    System.Data.DataTable dtReal = GetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString());
                    // An empty lookup DataSet replaces the stored one through SetExternal_DS
                    // below, so row builders start with no cached lookups.
                    dsArg = new DataSet("DSLKP");
                    using (ClsProfile prof = new ClsProfile())
                    {
                        string profileid = dtReal.Rows[0]["PROFILEID"].ToString();
                        // The part before ♠ in args[2] is passed with the value; the value list is
                        // then reloaded so the rebound rows offer the new entry.
                        prof.AddStatcValuetoDB(strmockval, args[2].Split('♠')[0]);
                        prof.blndynamicfilename = true;
                        CurProfilePropertyValues = GetProfilePropertiesValueList(profileid);
                    }

                    SetExternal_DS(dsArg);
                    GrdProfileProps.DataSource = dt;
                    GrdProfileProps.DataBind();

                    // When the profile maps properties to the name, description, notes or
                    // location, those are recomputed from the new values for the selected file.
                    // The location comes back as "id>name"; when neither BASLOCID nor DYNLOC is
                    // "FALSE", FOLDERID is cleared so that ImportFileToDB, which only builds a
                    // folder path for rows with an empty FOLDERID, resolves the file's folder at
                    // import.
                    if (hfPropDS.Contains("PropMap"))
                    {
                        using (ClsProfile objProfile = new ClsProfile())
                        {

                            string[] propmap = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                            if ((propmap.Count() > 0))
                            {

                                // PropMap entries start with the profile id, taken as the first
                                // six characters of the first entry.
                                string profileid = propmap[0].Substring(0, 6);
                                using (System.Data.DataTable psid = setmappedDataTable())
                                {
                                    using (System.Data.DataTable dtValues = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()])
                                    {
                                        if (ViewState["SelectedFileQueueID"] != null)
                                        {
                                            string FileQueueId = ViewState["SelectedFileQueueID"].ToString();
                                            using (System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"])
                                            {
                                                DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + FileQueueId + "'");

                                                string filename = DR[0]["ORG_FILENAME"].ToString();

                                                TxtFileName.Text = objProfile.SetMappedFileName(Path.GetExtension(filename), psid, profileid, dt, filename);
                                                TxtDescription.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dt, true, filename);
                                                txtNotes.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dt, false, filename);
                                                string[] loc = objProfile.SetMappedBasLoc(psid, profileid, dtValues).Split('>');
                                                DR[0]["BASLOCID"] = loc[0];
                                                DR[0]["BASLOCNM"] = loc[1];
                                                DR[0]["DYNLOC"] = objProfile.SetMappedDynLoc(psid, profileid, dtValues, Path.GetFileName(filename));
                                                if (DR[0]["BASLOCID"].ToString() != "FALSE" && DR[0]["DYNLOC"].ToString() != "FALSE")
                                                {
                                                    DR[0]["FOLDERID"] = "";
                                                }
                                                dsCommon.Tables["IMPORTFILES"].AcceptChanges();
                                                ViewState["DSFiles"] = dsCommon;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Rebuilds the PropDS hidden field with one
                    // "KEY♠EDITMASK♠MASKTYPE♠SAMPLE♠UNIQUEVAL♠PROPERTYID" string per property row,
                    // carrying the mask, mask type, uniqueness flag and property id that
                    // MaskValidation receives.
                    ArrayList dsLocal = new ArrayList();
                    foreach (DataRow dr in dt.Rows)
                    {
                        dsLocal.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
                    }
                    hfPropDS.Remove("PropDS");
                    hfPropDS.Set("PropDS", dsLocal);
                    dt.Dispose();


                    // Refreshes the properties panel in the partial postback; the flag goes back
                    // to false only after the grid has been bound.
                    UPProperties.Update();
                    blnNewStaticValAdded = false;
                }
                else
                {
                    FolderID = Request["FDID"];
                    string strval = Request[postEventArgumentID];
                    // A DEPEN argument carries "DEPEN" + key + "♠" + value; the parts are split
                    // first and URL-decoded afterwards. The changed value is stored, then
                    // FillDepenPropVal updates the other rows, and the grid and mapped fields are
                    // refreshed.
                    if (strval.StartsWith("DEPEN"))
                    {
                        string[] arg1 = strval.Replace("DEPEN", "").Split(new char[] { '♠' });
                        string strkey = HttpUtility.UrlDecode(arg1[0]);
                        string strValue = HttpUtility.UrlDecode(arg1[1]);
                        // Same read-back as in the other branches: the grid's current edits go
                        // into the file's tables before the change is applied.
                        System.Data.DataTable dttesxt = GetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString());
                        using (System.Data.DataTable dtCommon = (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]))
                        {
                            if (Convert.ToBoolean(ExternalProfile.Value))
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtCommon, ref dttesxt), true);
                                    SetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString(), dttesxt);
                                }
                            }
                            else
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtCommon), true);
                                }
                            }
                        }



                        System.Data.DataTable dt = GetFileProfileProperties(GetSelectedFileQueueID());

                        // Finds the changed row by KEY, stores the value and records its
                        // PROPERTYID, which FillDepenPropVal needs; with no match the id stays ""
                        // and the value is not stored.
                        DataRow[] filtrar = dt.Select("KEY ='" + strkey + "'");
                        string propid = "";
                        if (filtrar.Length != 0)
                        {
                            filtrar[0]["PROPERTYVALUE"] = strValue;
                            propid = filtrar[0]["PROPERTYID"].ToString();
                        }
                        propidBeingUpdated = propid;
                        SetFileProfileProperties(GetSelectedFileQueueID(), dt, true);
                        System.Data.DataTable dt1 = GetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString());
                        ArrayList ar = new ArrayList();

                        try
                        {
                            // FillDepenPropVal takes the changed property and value and updates
                            // dt1, dttesxt and the lookup DataSet by reference; the updated dt1 is
                            // stored and dsdepen becomes the lookup DataSet. Failures here are
                            // reported, but the grid is still rebound below.
                            DataSet dsdepen = new DataSet("DSLKP");
                            using (ClsProfile depen = new ClsProfile())
                            {
                                depen.blnShowDynProp = true;
                                depen.blnFillInherited = true;
                                depen.blndynamicfilename = true;
                                depen.FillDepenPropVal(propid, strValue, ref ar, ref dttesxt, ref dt1, ref dsdepen);
                                SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), dt1, true);
                                SetExternal_DS(dsdepen);
                            }
                            dsdepen.Dispose();
                        }
                        catch (Exception err)
                        {
                            Common.Error_Display(err);
                        }


                        // Value lists are reloaded for the file's profile so the editors built
                        // during binding show current choices.
                        if (dt.Rows.Count > 0)
                        {
                            string profileid = dt.Rows[0]["PROFILEID"].ToString();
                            using (ClsProfile objProfile = new ClsProfile())
                            {
                                objProfile.blnShowDynProp = true;
                                objProfile.blnFillInherited = true;
                                objProfile.blndynamicfilename = true;
                                CurProfilePropertyValues = GetProfilePropertiesValueList(profileid);
                            }
                        }
                        // Binds dt1, the table after FillDepenPropVal ran, rather than dt, which
                        // holds only the single changed value.
                        GrdProfileProps.DataSource = dt1;
                        GrdProfileProps.DataBind();

                        if (dttesxt != null)
                            dttesxt.Dispose();

                        if (dt1 != null)
                            dt1.Dispose();

                        // Recomputes name, description, notes and location from dt1, as in the
                        // ADDSTATICVALUE branch.
                        if (hfPropDS.Contains("PropMap"))
                        {
                            using (ClsProfile objProfile = new ClsProfile())
                            {

                                string[] propmap = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                                if ((propmap.Count() > 0))
                                {

                                    string profileid = propmap[0].Substring(0, 6);
                                    using (System.Data.DataTable psid = setmappedDataTable())
                                    {
                                        using (System.Data.DataTable dtValues = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()])
                                        {
                                            if (ViewState["SelectedFileQueueID"] != null)
                                            {
                                                string FileQueueId = ViewState["SelectedFileQueueID"].ToString();
                                                using (System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"])
                                                {
                                                    DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + FileQueueId + "'");

                                                    string filename = DR[0]["ORG_FILENAME"].ToString();

                                                    TxtFileName.Text = objProfile.SetMappedFileName(Path.GetExtension(filename), psid, profileid, dt1, filename);
                                                    TxtDescription.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dt1, true, filename);
                                                    txtNotes.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dt1, false, filename);
                                                    string[] loc = objProfile.SetMappedBasLoc(psid, profileid, dtValues).Split('>');
                                                    DR[0]["BASLOCID"] = loc[0];
                                                    DR[0]["BASLOCNM"] = loc[1];
                                                    DR[0]["DYNLOC"] = objProfile.SetMappedDynLoc(psid, profileid, dtValues, Path.GetFileName(filename));
                                                    if (DR[0]["BASLOCID"].ToString() != "FALSE" && DR[0]["DYNLOC"].ToString() != "FALSE")
                                                    {
                                                        DR[0]["FOLDERID"] = "";
                                                    }
                                                    dsCommon.Tables["IMPORTFILES"].AcceptChanges();
                                                    ViewState["DSFiles"] = dsCommon;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        if (dt != null)
                            dt.Dispose();

                        // Raises the GridView's RowUpdating event for row 2; its handler,
                        // GrdProfileProps_RowUpdating, is empty.
                        GrdProfileProps.UpdateRow(2, true);
                        UPProperties.Update();
                    }
                    else if (strval.StartsWith("MAP"))
                    {

                        System.Data.DataTable dttesxt = GetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString());
                        using (System.Data.DataTable dtCommon = (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]))
                        {
                            if (Convert.ToBoolean(ExternalProfile.Value))
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtCommon, ref dttesxt), true);
                                    SetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString(), dttesxt);
                                }
                            }
                            else
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtCommon), true);
                                }

                            }
                        }
                        using (ClsProfile objProfile = new ClsProfile())
                        {

                            string[] propmap = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                            if ((propmap.Count() > 0))
                            {

                                string profileid = propmap[0].Substring(0, 6);
                                // psid is the mapping table parsed from PropMap; dValues will hold
                                // the grid values read fresh from the page.
                                System.Data.DataTable psid = setmappedDataTable();
                                System.Data.DataTable dValues = new System.Data.DataTable();
                                if (ViewState["SelectedFileQueueID"] != null)
                                {
                                    bool blnExternal = Convert.ToBoolean(ExternalProfile.Value);
                                    string FileQueueId = ViewState["SelectedFileQueueID"].ToString();
                                    using (System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"])
                                    {
                                        DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + FileQueueId + "'");

                                        string filename = DR[0]["ORG_FILENAME"].ToString();

                                        // Reads the grid's values over the stored table; every
                                        // mapped field below, the base location included, is
                                        // computed from these values.
                                        System.Data.DataTable dtFileProp = GetFileProfileProperties(FileQueueId);
                                        if (blnExternal)
                                            dValues = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtFileProp, ref dttesxt);
                                        else
                                            dValues = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtFileProp);


                                        TxtFileName.Text = objProfile.SetMappedFileName(Path.GetExtension(filename), psid, profileid, dValues, filename);
                                        TxtDescription.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dValues, true, filename);
                                        txtNotes.Text = objProfile.SetMappedFileDescNotes(psid, profileid, dValues, false, filename);
                                        string[] loc = objProfile.SetMappedBasLoc(psid, profileid, dValues).Split('>');
                                        DR[0]["BASLOCID"] = loc[0];
                                        DR[0]["BASLOCNM"] = loc[1];
                                        DR[0]["DYNLOC"] = objProfile.SetMappedDynLoc(psid, profileid, dValues, Path.GetFileName(filename));
                                        if (DR[0]["BASLOCID"].ToString() != "FALSE" && DR[0]["DYNLOC"].ToString() != "FALSE")
                                        {
                                            DR[0]["FOLDERID"] = "";
                                        }
                                        dsCommon.Tables["IMPORTFILES"].AcceptChanges();
                                        ViewState["DSFiles"] = dsCommon;

                                        // The profile id for reloading value lists comes from the
                                        // file's own table, not from PropMap.
                                        string fileProfileId = dsCommon.Tables[FileQueueId].Rows[0]["PROFILEID"].ToString();
                                        CurProfilePropertyValues = GetProfilePropertiesValueList(fileProfileId);

                                        GrdProfileProps.DataSource = dValues;
                                        GrdProfileProps.DataBind();
                                    }

                                    // Stores the read values back as the file's table; the
                                    // external path also stores the updated _Ext table.
                                    if (blnExternal)
                                    {
                                        using (ClsProfile objPofile = new ClsProfile())
                                        {
                                            objPofile.blnShowDynProp = true;
                                            objPofile.blnFillInherited = true;
                                            objPofile.blndynamicfilename = true;
                                            SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objPofile.GetProfilePropertiesGridValues_External(GrdProfileProps, dValues, ref dttesxt), true);
                                            SetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString(), dttesxt);
                                        }
                                    }
                                    else
                                    {
                                        using (ClsProfile objProfile2 = new ClsProfile())
                                        {
                                            objProfile2.blnShowDynProp = true;
                                            objProfile2.blnFillInherited = true;
                                            objProfile2.blndynamicfilename = true;
                                            SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile2.GetProfilePropertiesGridValues(GrdProfileProps, dValues), true);
                                        }
                                    }
                                    if (dttesxt != null)
                                        dttesxt.Dispose();

                                }
                                dValues.Dispose();
                                psid.Dispose();
                            }
                        }
                    }
                    else
                    {
                        // Any other argument only sets FolderID before the checks below.
                        FolderID = Request["FDID"];
                    }
                    // Runs on Import: if any file fails validation, the messages are shown after
                    // the A363 text and nothing is imported.
                    if (Request[postEventArgumentID] == "ValidateProfileProperties")
                    {
                        string strvalidate = ValidateProfilesProperties();
                        if (strvalidate != "")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + global::Resources.messages.A363 + "\\n{0}\");", strvalidate), true);
                        }
                        else
                        {
                            // Editing a document checks the first staged file's name against the
                            // target folder: ISDUPLICATEBYNAME returns "-1" when no file has that
                            // name, and anything else stops here with an alert naming the file.
                            if (Request["OPENFROM"] == "EDITDOC")
                            {
                                DataRow dr = ((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[0];

                                clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                                objSQLDBOperation.OpenConnection();

                                if (Convert.ToString(objSQLDBOperation.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + dr["FILENAME"].ToString().Replace("'", "''") + "','" + (FolderID ?? "").Replace("'", "''") + "',0 )")) != "-1")
                                {
                                    string msg = string.Format("alert(\"" + global::Resources.messages.A372 + "\");", HttpUtility.JavaScriptStringEncode(dr["FILENAME"].ToString()));

                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "Alert", msg, true);
                                    objSQLDBOperation.closeConnection();
                                    objSQLDBOperation.Dispose();
                                    return;
                                }
                                objSQLDBOperation.closeConnection();
                                objSQLDBOperation.Dispose();
                            }

                            // External imports pass true, so a name clash becomes a new version of
                            // the existing file instead of an entry in the duplicate list.
                            if (Request["OPENFROM"] == "EXTERNAL")
                            {
                                ImportFileToDB(true);
                            }
                            else
                            {
                                ImportFileToDB(false);
                            }
                            // After an import the browser is told how to close. With
                            // DTDIMPORTFILEFOLDER holding rows, OnCloseClick gets 'true' except
                            // for external opens; ImportFileToDB sets that entry to null when
                            // there are no name clashes, so the failed list is checked instead,
                            // with the same rule.
                            if (Request["OPENFROM"] == "EDITDOC")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnSuccessSave();", true);
                            }
                            else
                            {
                                if (HttpContext.Current.Session["DTDIMPORTFILEFOLDER"] != null)
                                {
                                    if (((System.Data.DataTable)Session["DTDIMPORTFILEFOLDER"]).Rows.Count > 0)
                                    {
                                        if (Request["OPENFROM"] == "EXTERNAL")
                                        {
                                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('false');", true);
                                        }
                                        else
                                        {
                                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('true');", true);
                                        }
                                    }
                                    else
                                    {

                                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('false');", true);
                                    }
                                }
                                else if (HttpContext.Current.Session["DTFAILEDRESULT"] != null)
                                {
                                    if (((System.Data.DataTable)Session["DTFAILEDRESULT"]).Rows.Count > 0)
                                    {
                                        if (Request["OPENFROM"] == "EXTERNAL")
                                        {
                                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('false');", true);
                                        }
                                        else
                                        {
                                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('true');", true);
                                        }
                                    }
                                    else
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "OnCloseClick('false');", true);
                                    }
                                }

                            }
                        }

                    }
                    else if (Request[postEventArgumentID].Contains("AttachFiles"))
                    {
                        string[] fileCollection = Request[postEventArgumentID].Replace("AttachFiles##", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        ProcessAttachedFiles(fileCollection, false);
                    }
                    else if (Request[postEventArgumentID] == "SelectFile")
                    {
                        // Saves the panel into the previously selected file and loads the newly
                        // selected one.
                        SelectFile();
                        UPProperties.Update();
                    }
                    else if (Request[postEventArgumentID] == "MANUALPROFILE")
                    {

                        // Switching to the first filing mode drops every per-file property and
                        // _Ext table, keeping only IMPORTFILES, so no file keeps rows from the
                        // other mode's profile. The loop runs backwards so removing a table does
                        // not shift the indexes still to be visited.
                        using (System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"])
                        {
                            if (dsCommon != null)
                            {
                                for (int i = dsCommon.Tables.Count - 1; i >= 0; i--)
                                {
                                    System.Data.DataTable dt = dsCommon.Tables[i];
                                    if (dt.TableName != "IMPORTFILES")
                                    {
                                        dsCommon.Tables.Remove(dt);
                                        dt.Dispose();
                                    }
                                }
                                dsCommon.AcceptChanges();
                            }

                            ViewState["DSFiles"] = dsCommon;
                        }

                        using (ClsProfile objProfile = new ClsProfile())
                        {
                            objProfile.blnShowDynProp = true;
                            objProfile.blnFillInherited = true;
                            objProfile.blndynamicfilename = true;
                            // The folder's profile list and default are reloaded, then the change
                            // handler shows the default profile and stamps it on the files.
                            ViewState["DefaultProfileID"] = objProfile.FillFolderProfilesDDL(DDLProfiles, FolderID, false);

                            if (objProfile.GetAutoProfileCount(FolderID) < 1)
                            {
                                RdgFilingMode.Enabled = false;
                                RdgFilingMode.ClientEnabled = false;
                            }
                        }
                        DDLProfiles_SelectedIndexChanged(sender, e);
                        UPProperties.Update();
                    }
                    else if (Request[postEventArgumentID] == "AUTOPROFILE")
                    {

                        // Switching to the second filing mode clears the per-file tables the same
                        // way and forgets the default profile.
                        using (ClsProfile objProfile = new ClsProfile())
                        {
                            objProfile.blnShowDynProp = true;
                            objProfile.blnFillInherited = true;
                            objProfile.blndynamicfilename = true;
                            using (System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"])
                            {
                                if (dsCommon != null)
                                {
                                    for (int i = dsCommon.Tables.Count - 1; i >= 0; i--)
                                    {
                                        System.Data.DataTable dt = dsCommon.Tables[i];
                                        if (dt.TableName != "IMPORTFILES")
                                        {
                                            dsCommon.Tables.Remove(dt);
                                            dt.Dispose();
                                        }
                                    }
                                    dsCommon.AcceptChanges();
                                    ViewState["DSFiles"] = dsCommon;
                                }
                            }
                            ViewState["DefaultProfileID"] = "";

                            FolderID = Request["FDID"];
                            // Fills the profile-based list; when it holds more than one row, "-1"
                            // is selected, which ShowProfileProperties treats as no profile and
                            // clears the panel, so the user must pick one.
                            objProfile.GetProfileBasedFiling(DDLProfiles, "-1", FolderID);
                            using (System.Data.DataTable dtprofilecount = (System.Data.DataTable)DDLProfiles.DataSource)
                            {
                                if (dtprofilecount.Rows.Count > 1)
                                    DDLProfiles.Value = "-1";
                            }

                            if (objProfile.GetManualProfileCount(FolderID) < 1)
                            {
                                RdgFilingMode.Enabled = false;
                                RdgFilingMode.ClientEnabled = false;
                            }
                            DDLProfiles_SelectedIndexChanged(sender, e);
                        }
                        UPProperties.Update();
                    }
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
            finally
            {
                // Registered in finally so the progress window closes after every request, whether
                // or not a branch threw.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Parses the PropMap hidden field into the mapping table the SetMapped* calls read. Each
        /// entry is "PROFILEID♠MAPPEDTO♠FORMAT♠LOCKED♠FORMATNAME"; field 0 is ignored and every row
        /// gets the first entry's first six characters as PROFILEID. Empty entries and fields are
        /// skipped, and field 1 needs at least six characters. For "P00001♠BASLOC♠F♠True♠N" the row
        /// is P00001, BASLOC, F, N with LOCKED true; any exception is reported and null returned.
        /// </summary>
        private System.Data.DataTable setmappedDataTable()
        {
            System.Data.DataTable psid = new System.Data.DataTable();
            try
            {

                psid.Columns.Add("PROFILEID");
                psid.Columns.Add("MAPPEDTO");
                psid.Columns.Add("FORMAT");
                psid.Columns.Add("FORMATNAME");
                psid.Columns.Add("LOCKED");

                string[] strargument = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                if ((strargument.Count() > 0))
                {
                    string profileid = strargument[0].Substring(0, 6);
                    foreach (string rec in strargument)
                    {
                        string fnum = "";
                        string dform = "";
                        string fname;
                        bool blnlock = false;

                        fnum = "";
                        dform = "";
                        fname = "";
                        if (rec != "")
                        {
                            string[] propmap = rec.Split(new string[] { "♠" }, StringSplitOptions.None);
                            for (int x = 0; x < (from l in propmap select l).Count(); x++)
                            {
                                string strread = "";
                                strread = propmap[x];
                                if (strread != "")
                                {
                                    if (x == 1)
                                    {
                                        // Only the first six characters of the mapped-to field are
                                        // kept, e.g. "BASLOCX" becomes "BASLOC".
                                        fnum = strread.Substring(0, 6);
                                    }
                                    else if (x == 2)
                                    {
                                        dform = strread;
                                    }
                                    else if (x == 3)
                                    {
                                        // LOCKED is true when the field contains "TRUE" in any
                                        // case, so "True" and "true" both count.
                                        if (strread.ToUpper().Contains("true".ToUpper()))
                                        {
                                            blnlock = true;
                                        }
                                        else
                                        {
                                            blnlock = false;
                                        }
                                    }
                                    else if (x == 4)
                                    {
                                        fname = strread;
                                    }
                                }
                            }
                            DataRow dr = psid.NewRow();
                            dr["MAPPEDTO"] = fnum;
                            dr["FORMAT"] = dform;
                            dr["FORMATNAME"] = fname;
                            dr["LOCKED"] = blnlock;
                            dr["PROFILEID"] = profileid;
                            psid.Rows.Add(dr);
                        }
                    }
                }

                return psid;
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
            finally
            {
                psid.Dispose();
            }
        }

        /// <summary>
        /// Handles a change of selection in the file grid. When the newly selected id differs from
        /// the stored one, the panel's current edits are saved into the previously selected file's
        /// tables and the new file is shown; selecting the same file again does nothing. The grid
        /// must have a selected row, since the first selected FILEQUEUEID is read.
        /// </summary>
        private void SelectFile()
        {
            try
            {
                if (ViewState["SelectedFileQueueID"] == null)
                    ViewState["SelectedFileQueueID"] = "";

                string SelectFileQueueID = GrdAttachments.GetSelectedFieldValues("FILEQUEUEID")[0].ToString();

                if (SelectFileQueueID != ViewState["SelectedFileQueueID"].ToString())
                {
                    if (ViewState["SelectedFileQueueID"].ToString() != "")
                    {

                        System.Data.DataTable dtCommon = (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]);

                        if (dtCommon != null)
                        {
                            // External files also empty the lookup DataSet, so the next file's
                            // rows are not built from this file's lookups.
                            if (dtCommon.Rows[0]["ISEXTERNAL"].ToString() == "True")
                            {
                                System.Data.DataTable dtExt = GetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString());
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnFillInherited = true;
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtCommon, ref dtExt), true);
                                    DataSet ds = GetExternal_DS();
                                    if (ds != null)
                                    {
                                        ds.Clear();
                                        ds.Tables.Clear();
                                        SetExternal_DS(ds);
                                        ds.Dispose();
                                    }
                                }

                                if (dtExt != null)
                                    dtExt.Dispose();
                            }
                            else
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    objProfile.blnShowDynProp = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtCommon), true);
                                }
                            }

                            // Loads the newly selected file; its id is recorded only after this,
                            // so the save above still targets the old one.
                            ShowFileProfileProperties(SelectFileQueueID);
                        }
                        else
                        {
                            SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), null, true);   // a file with no profile keeps the panel's fields
                            ShowFileProfileProperties(SelectFileQueueID);
                        }

                        if (dtCommon != null)
                            dtCommon.Dispose();
                    }
                    ViewState["SelectedFileQueueID"] = SelectFileQueueID;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Checks each staged file's name against FolderID with ISDUPLICATEBYNAME, where "-1" means
        /// no file of that name exists. Name clashes are gathered into a duplicate table; the
        /// failed list is always stored in the session, and unprocessedlist.aspx is opened for
        /// duplicates, or for errors when there are no duplicates.
        /// </summary>
        private void DuplicateFiles()
        {
            DBOperation.clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
            System.Data.DataSet dsFiles = new DataSet();
            System.Data.DataTable dtFailedResult = new System.Data.DataTable();
            dsFiles = (System.Data.DataSet)ViewState["DSFiles"];
            string strcontentid = "Upload";
            try
            {
                objSQLDBOperation.OpenConnection();

                dtFailedResult = AssignTable();

                System.Data.DataTable dtDuplicateRecord = DuplicateFileFolderTable();
                if (dsFiles.Tables.Count > 0)
                {
                    for (int index = 0; index < dsFiles.Tables[0].Rows.Count; index++)
                    {
                        string strFileId = string.Empty;
                        string filename = dsFiles.Tables[0].Rows[index]["FILENAME"].ToString();
                        try
                        {
                            ArrayList arrParamName = new ArrayList();
                            ArrayList arrvalues = new ArrayList();

                            // The name is upper-cased, with single quotes doubled, before it is
                            // placed in the query text.
                            String strDuplicateFIleId = Convert.ToString(objSQLDBOperation.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + filename.Replace("'", "''").ToUpper() + "','" + (FolderID ?? "").Replace("'", "''") + "',0)"));

                            if (strDuplicateFIleId == "-1")
                            {
                                arrParamName.Add("FFID");
                                arrParamName.Add("OPERATION");
                                arrParamName.Add("DESTID");
                                arrParamName.Add("UID");
                                arrParamName.Add("DUPLICATE");
                                arrParamName.Add("USERDECISION");
                                arrParamName.Add("VERSIONNOTE");
                                arrParamName.Add("DUPLICATEFID");

                                arrvalues.Add(strFileId);
                                arrvalues.Add(strcontentid);
                                arrvalues.Add(FolderID);
                                arrvalues.Add(clsAppSetting.ApplicationSetting.UserID);
                                arrvalues.Add(false);
                                arrvalues.Add(false);
                                arrvalues.Add("");
                                arrvalues.Add(strDuplicateFIleId);
                            }
                            else
                            {
                                System.Data.DataRow Dr = dtDuplicateRecord.NewRow();
                                Dr["SID"] = strFileId;
                                Dr["DID"] = strDuplicateFIleId;
                                Dr["FILESIZE"] = dsFiles.Tables[0].Rows[index]["FILESIZE"];
                                Dr["CREATEDDATE"] = dsFiles.Tables[0].Rows[index]["CREATEDDATE"];
                                dtDuplicateRecord.Rows.Add(Dr);
                            }
                        }
                        #region Catch for delete file and insert failed file
                        catch (Exception err)
                        {
                            Common.Error_Display(err);
                            // An error message holding a backtick is read as several entries
                            // separated by '?', each "description#id"; the piece after the last
                            // '?' is not used. For "A`#F1?B`#F2?" two failed rows are added, with
                            // ids F1 and F2 and descriptions "A`" and "B`".
                            if (err.Message.Contains('`'))//For invalid metadata;
                            {
                                string[] errArray = err.Message.Split('?');
                                int arrindex = 0;
                                for (; arrindex < errArray.Length - 1; arrindex++)
                                {
                                    System.Data.DataRow drRow;
                                    drRow = dtFailedResult.NewRow();
                                    drRow["ID"] = (errArray[arrindex].Split('#'))[1];
                                    String[] strSplitPath = Common.GetAbsolutePath(strFileId, "N").Split('>');
                                    drRow["NAME"] = Path.GetFileName(strSplitPath[1]);
                                    drRow["PATH"] = strSplitPath[1];
                                    drRow["DISCRIPTION"] = (errArray[arrindex].Split('#'))[0];
                                    dtFailedResult.Rows.Add(drRow);
                                }
                            }
                            else
                            {
                                System.Data.DataRow drRow;
                                drRow = dtFailedResult.NewRow();
                                drRow["ID"] = strFileId;
                                String[] strSplitPath = Common.GetAbsolutePath(strFileId, "N").Split('>');
                                drRow["NAME"] = Path.GetFileName(strSplitPath[1]);
                                drRow["PATH"] = strSplitPath[1];
                                drRow["DISCRIPTION"] = err.Message;
                                dtFailedResult.Rows.Add(drRow);
                            }
                        }
                        #endregion
                    }
                }
                HttpContext.Current.Session["DTFAILEDRESULT"] = dtFailedResult;
                if (dtDuplicateRecord.Rows.Count > 0)
                {
                    HttpContext.Current.Session["DTDUPFILEFOLDER"] = dtDuplicateRecord;
                    Common.ShowWindow(Resource.App_Duplicate, "unprocessedlist.aspx?DEST=" + FolderID + "&OPERATION=" + strcontentid + "");
                }
                else if (dtFailedResult.Rows.Count > 0 && dtFailedResult.Rows.Count > 0)
                {
                    Common.ShowWindow(Resource.App_ErrorList, "unprocessedlist.aspx?DEST=ERROR&OPERATION=ERROR");
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return;
            }
            finally
            {
                dsFiles.Dispose();
                dtFailedResult.Dispose();
                objSQLDBOperation.closeConnection();
                objSQLDBOperation.Dispose();
            }
        }

        /// <summary>
        /// Builds the failed-file table stored as DTFAILEDRESULT: ID, NAME, DISCRIPTION and PATH,
        /// all strings; the column names, the spelling of DISCRIPTION included, are the ones
        /// addtofailedlist and ImportFileToDB fill.
        /// </summary>
        private System.Data.DataTable AssignTable()
        {
            System.Data.DataTable dt = new System.Data.DataTable();
            try
            {
                System.Data.DataColumn[] dcResultCeck = new System.Data.DataColumn[4];
                dcResultCeck[0] = new System.Data.DataColumn("ID", System.Type.GetType("System.String"));
                dcResultCeck[1] = new System.Data.DataColumn("NAME", System.Type.GetType("System.String"));
                dcResultCeck[2] = new System.Data.DataColumn("DISCRIPTION", System.Type.GetType("System.String"));
                dcResultCeck[3] = new System.Data.DataColumn("PATH", System.Type.GetType("System.String"));
                dt.Columns.AddRange(dcResultCeck);

                return dt;
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return dt;
            }
            finally
            {
                dt.Dispose();
            }
        }

        /// <summary>
        /// Builds the duplicate table that ImportFileToDB fills and stores as DTDIMPORTFILEFOLDER:
        /// S columns describe the staged source file, D columns the existing file it clashes with,
        /// and the rest copy the staged file's profile, properties, section, flag, notes and
        /// workflow. TICK and VERSIONTICK are not filled here.
        /// </summary>
        private System.Data.DataTable DuplicateFileFolderTable()
        {
            System.Data.DataTable dt = new System.Data.DataTable();
            try
            {
                dt.Columns.Add("TICK", System.Type.GetType("System.Boolean"));
                dt.Columns.Add("VERSIONTICK", System.Type.GetType("System.Boolean"));
                dt.Columns.Add("SID", System.Type.GetType("System.String"));
                dt.Columns.Add("DID", System.Type.GetType("System.String"));
                dt.Columns.Add("NAME", System.Type.GetType("System.String"));
                dt.Columns.Add("SSIZE", System.Type.GetType("System.String"));
                dt.Columns.Add("DSIZE", System.Type.GetType("System.String"));
                dt.Columns.Add("SDATE", System.Type.GetType("System.DateTime"));
                dt.Columns.Add("DDATE", System.Type.GetType("System.DateTime"));
                dt.Columns.Add("VERSIONNOTES", System.Type.GetType("System.String"));
                dt.Columns.Add("SICONID", System.Type.GetType("System.String"));
                dt.Columns.Add("DICONID", System.Type.GetType("System.String"));
                dt.Columns.Add("FILEDESC", System.Type.GetType("System.String"));
                dt.Columns.Add("PROFILEID", System.Type.GetType("System.String"));
                dt.Columns.Add("PROPERTYIDS", System.Type.GetType("System.String"));
                dt.Columns.Add("PROPERTYVALS", System.Type.GetType("System.String"));
                dt.Columns.Add("SECTIONID", System.Type.GetType("System.String"));
                dt.Columns.Add("FILEPATH", System.Type.GetType("System.String"));
                dt.Columns.Add("FLAGID", System.Type.GetType("System.String"));
                dt.Columns.Add("NOTES", System.Type.GetType("System.String"));
                dt.Columns.Add("WFID", System.Type.GetType("System.String"));
                return dt;
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return dt;
            }
            finally
            {
                dt.Dispose();
            }
        }

        /// <summary>
        /// Binds the file grid to the staged DataSet, or to an empty IMPORTFILES table when nothing
        /// is staged, and enables the properties panel only when at least one file exists.
        /// </summary>
        private void FillImportFilesGrid()
        {
            try
            {
                DataSet dsImportFiles;
                if (ViewState["DSFiles"] != null)
                {
                    dsImportFiles = (DataSet)ViewState["DSFiles"];
                }
                else
                {
                    dsImportFiles = new DataSet();
                    dsImportFiles.Tables.Add(GetImportFilesBlankTable());
                }

                GrdAttachments.DataSource = dsImportFiles;
                GrdAttachments.DataBind();
                GrdAttachments.ControlStyle.BackColor = Color.White;
                if (dsImportFiles.Tables[0].Rows.Count < 1)
                {
                    DDLProfiles.ClientEnabled = false;
                    GrdProfileProps.Enabled = false;
                    DDLSection.ClientEnabled = false;
                    TxtDescription.ClientEnabled = false;
                }
                else
                {
                    DDLProfiles.ClientEnabled = true;
                    GrdProfileProps.Enabled = true;
                    // The section box also needs at least one section to be enabled.
                    DDLSection.ClientEnabled = DDLSection.Items.Count > 0;
                    TxtDescription.ClientEnabled = true;
                }

                // A selected row is saved and reloaded through SelectFile after binding.
                if (GrdAttachments.Selection.Count > 0)
                {
                    SelectFile();
                }
                dsImportFiles.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Removes one staged file: its IMPORTFILES row, its property and _Ext tables, and its copy
        /// on disk. It then disables Import and Apply to All when no files remain, forgets the
        /// selection if the removed file was selected, and selects the first remaining file. An id
        /// that is not staged changes nothing but the button and selection checks.
        /// </summary>
        private void RemoveImportFile(string FileQueueID)
        {
            System.Data.DataSet dsImportFiles = (System.Data.DataSet)ViewState["DSFiles"];
            try
            {
                int RemoveIndex = -1;
                int i = 0;
                foreach (System.Data.DataRow dr in dsImportFiles.Tables["IMPORTFILES"].Rows)
                {
                    if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        RemoveIndex = i;
                        break;
                    }
                    i++;
                }

                if (RemoveIndex >= 0)
                {
                    // The path is read before Delete, because a deleted DataRow's values can no
                    // longer be read.
                    string FilePath = dsImportFiles.Tables["IMPORTFILES"].Rows[RemoveIndex]["FILEPATH"].ToString();

                    //Delete the row
                    dsImportFiles.Tables["IMPORTFILES"].Rows[RemoveIndex].Delete();

                    //Delete the table (a file with no profile has none)
                    if (dsImportFiles.Tables.Contains(FileQueueID))
                        dsImportFiles.Tables.Remove(FileQueueID);

                    if (dsImportFiles.Tables.Contains(FileQueueID + "_Ext"))
                    {
                        dsImportFiles.Tables.Remove(FileQueueID + "_Ext");
                    }

                    // AcceptChanges commits the deletion, so the row leaves Rows and later counts
                    // and Rows[0] lookups no longer see it.
                    dsImportFiles.AcceptChanges();

                    ViewState["DSFiles"] = dsImportFiles;

                    // The staged copy is deleted only after the DataSet is stored back; a file
                    // already gone is skipped.
                    if (System.IO.File.Exists(FilePath))
                    { File.Delete(FilePath); }



                }

                //Disable the save button
                if (dsImportFiles.Tables["IMPORTFILES"].Rows.Count < 1)
                {
                    BtnImport.Enabled = false;
                    btnApplytoAll.Enabled = false;
                    UPProperties.Update();
                }

                // Compared before the reset below; when no file was selected,
                // GetSelectedFileQueueID returns the first remaining row's id.
                if (GetSelectedFileQueueID() == FileQueueID)
                    ViewState["SelectedFileQueueID"] = "";

                SelectDefaultFileQueueID();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
            finally
            {
                dsImportFiles.Dispose();
            }
        }

        /// <summary>
        /// The remove button's CommandName holds the file's queue id. After removal the grid is
        /// rebound; if a row is still selected its stored properties are shown, otherwise the
        /// panel, hidden fields and Import button are cleared.
        /// </summary>
        protected void BtnRemove_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            try
            {
                ImageButton ib = (ImageButton)sender; ;
                RemoveImportFile(ib.CommandName);

                FillImportFilesGrid();

                List<object> arrSelKeyValue = GrdAttachments.GetSelectedFieldValues("FILEQUEUEID");

                if (arrSelKeyValue.Count > 0)
                {
                    string strSelKeyValue = arrSelKeyValue[0].ToString();
                    ShowFileProfileProperties(strSelKeyValue);
                }
                else
                {
                    hfPropDS.Remove("PropDS");
                    hfPropDS.Remove("PropMap");

                    GrdProfileProps.DataSource = null;
                    GrdProfileProps.DataBind();

                    DDLProfiles.SelectedIndex = -1;
                    DDLProfiles.Value = "";

                    TxtFileName.Text = "";
                    txtNotes.Text = "";
                    TxtDescription.Text = "";
                    DDLWF.Text = "";
                    cmbFlag.Text = "";
                    BtnImport.ClientEnabled = false;
                }

                UPProperties.Update();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Runs when the profile changes and is also called directly from Page_Load. It empties the
        /// lookup DataSet, shows the chosen profile's properties, which also stamps them on staged
        /// files, and reloads the workflows available for that profile. A null value leaves the
        /// grid alone unless the list is empty, in which case the grid is cleared and Import
        /// disabled.
        /// </summary>
        protected void DDLProfiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The lookup DataSet is emptied and stored again, so external rows start without
                // another profile's lookups.
                System.Data.DataSet dsArg = GetExternal_DS();
                if (dsArg != null)
                {
                    dsArg.Clear();
                    dsArg.Tables.Clear();
                    SetExternal_DS(dsArg);
                    dsArg.Dispose();
                } 

                if (DDLProfiles.Value != null)
                {
                    ShowProfileProperties(DDLProfiles.Value.ToString());
                    BtnImport.ClientEnabled = true;
                }
                else
                {
                    if (DDLProfiles.Items.Count == 0)
                    {
                        GrdProfileProps.DataSource = null;
                        GrdProfileProps.DataBind();
                        BtnImport.ClientEnabled = false;
                    }
                }

                if (DDLProfiles.Value != null)
                {
                    // Workflows are reloaded for the newly chosen profile; the blank first row and
                    // Value "" leave none chosen.
                    JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                    var wfb = new JalraVex.MelranexWorkflow.Workflow();
                    var AvtWorkFlow = wfb.GetAvailableWorkflow(DDLProfiles.Value.ToString(), clsAppSetting.ApplicationSetting.UserID);
                    DataRow nRow = AvtWorkFlow.NewRow();
                    nRow[0] = "";
                    nRow[1] = "";
                    AvtWorkFlow.Rows.InsertAt(nRow, 0);

                    DDLWF.TextField = "WFNAME";
                    DDLWF.ValueField = "WFID";
                    DDLWF.DataSource = AvtWorkFlow;
                    DDLWF.Items.Clear();
                    DDLWF.DataBind();
                    DDLWF.Value = "";

                    wfb.Dispose();
                    AvtWorkFlow.Dispose();
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Builds the editor controls for each data row of the properties grid through ClsProfile,
        /// using CurProfilePropertyValues for the value lists. Users whose id starts with "EU" get
        /// the ExternalUser setting. External profiles also get the file's property and _Ext
        /// tables, the lookup DataSet and blnNewStaticValAdded.
        /// </summary>
        protected void GrdProfileProps_RowDataBound(object sender, System.Web.UI.WebControls.GridViewRowEventArgs e)
        {
            try
            {
                if (e.Row.RowType == DataControlRowType.DataRow)
                {
                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        DataRowView R1 = (DataRowView)e.Row.DataItem;

                        objProfile.blnShowDynProp = true;
                        objProfile.blnFillInherited = true;
                        objProfile.blndynamicfilename = true;

                        if (clsAppSetting.ApplicationSetting.UserID.ToString().StartsWith("EU"))
                            objProfile.ExternalUser = true;

                        if (Convert.ToString(ExternalProfile.Value) == "False")
                            objProfile.CreateProfilePropertyGridRow(e.Row, R1["PROPERTYID"].ToString(), CurProfilePropertyValues);
                        else
                        {
                            // DataTable.ToString gives the table's name. Tables stored by
                            // SetFileProfileProperties are named by queue id, so the name says
                            // which file is bound; a table named PROFILEPROPERTIES is mapped to
                            // the selected file instead.
                            string dataSource = GrdProfileProps.DataSource.ToString();
                                if (ViewState["DSFiles"] != null && dataSource == "PROFILEPROPERTIES")
                                {
                                    dataSource = GetSelectedFileQueueID();
                                }

                                // Only "True" takes the external builder; a value that is neither
                                // "False" nor "True" falls back to the plain one.
                                if (ExternalProfile.Value == "True")
                                {

                                    System.Data.DataTable dtExt = new System.Data.DataTable();
                                    System.Data.DataTable dtCommon = new System.Data.DataTable();
                                    // With nothing staged, the empty tables created above are
                                    // passed instead.
                                    if (ViewState["DSFiles"] != null)
                                    {
                                        dtExt = GetFileProfilePropertiesExternal(dataSource);
                                    }

                                    DataSet objDs = GetExternal_DS();
                                    if (objDs == null)
                                        objDs = new DataSet();

                                    if (ViewState["DSFiles"] != null)
                                    {
                                        dtCommon = GetFileProfileProperties(dataSource);
                                    }
                                    objProfile.CreateProfilePropertyGridRow_External(e.Row, R1["PROPERTYID"].ToString(), CurProfilePropertyValues, dtExt, ref objDs, dtCommon, blnNewStaticValAdded);

                                    dtExt.Dispose();
                                    dtCommon.Dispose();
                                    objDs.Dispose();
                                }
                                else
                                {
                                    objProfile.CreateProfilePropertyGridRow(e.Row, R1["PROPERTYID"].ToString(), CurProfilePropertyValues);
                                }


                        }

                    }
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Adds another value row for a multi-value property. The clicked row's index comes from
        /// CommandArgument and the grid's current values are read first. Nothing is added when the
        /// clicked row is empty or a row of the same property from there on is still empty, so only
        /// one blank is open at a time.
        /// </summary>
        protected void BtnAddProfileProperty_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            try
            {
                // The selected file's stored rows; ISEXTERNAL on the first row picks how the grid
                // is read back.
                System.Data.DataTable dt = GetFileProfileProperties(GetSelectedFileQueueID());

                if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    System.Data.DataTable dtExt = GetFileProfilePropertiesExternal(GetSelectedFileQueueID());
                    if (dtExt == null)
                        dtExt = new System.Data.DataTable();
                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        objProfile.blnFillInherited = true;
                        objProfile.blnShowDynProp = true;
                        objProfile.blndynamicfilename = true;
                        dt = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtExt);
                    }
                    dtExt.Dispose();
                }
                else
                {
                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        objProfile.blnFillInherited = true;
                        objProfile.blnShowDynProp = true;
                        objProfile.blndynamicfilename = true;
                        dt = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dt);
                    }
                }



                int index = Convert.ToInt16((sender as ImageButton).CommandArgument);

                int i = index;
                DataRow NR = dt.Rows[index];
                if (NR["PROPERTYVALUE"].ToString().Trim() == "")
                {
                    return;
                }
                else
                {
                    string propid = NR["PROPERTYID"].ToString().Trim();
                    // Any empty row of this property from the clicked row onward means a blank is
                    // already open, so nothing is added.
                    for (int j = index; j <= dt.Rows.Count - 1; j++)
                    {
                        DataRow dr = dt.Rows[j];
                        if (dr["PROPERTYID"].ToString() == propid && dr["PROPERTYVALUE"].ToString() == "")
                        {
                            return;
                        }
                    }
                    // Finds the last row of the unbroken run of this property starting at the
                    // clicked row; the new row goes right after it. With rows 2 and 3 for property
                    // P and row 4 for another, clicking row 2 gives endindex 3 and the new row
                    // lands at index 4.
                    int endindex = i;
                    for (int j = i; j <= dt.Rows.Count - 1; j++)
                    {
                        if (dt.Rows[j]["PROPERTYID"].ToString() == propid)
                            endindex = j;
                        else
                            break;
                    }

                    // External profiles refuse to repeat a property whose id appears in any _Ext
                    // row's DEPENDENTON, showing message A413.
                    if (ExternalProfile.Value == "True")
                    {
                        System.Data.DataTable dtExt = GetFileProfilePropertiesExternal(GetSelectedFileQueueID());
                        if (dtExt.Rows.Count > 0)
                        {
                            if (dtExt.Select("DEPENDENTON LIKE '%" + NR["PROPERTYID"].ToString() + "%'").Count() > 0)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A413);
                                return;
                            }
                        }

                        if (dtExt != null)
                            dtExt.Dispose();
                    }

                    // The new row copies the clicked row; PROPERTYNAME is set to null, which
                    // BtnRemoveProfileProperty_Click uses to delete added rows instead of clearing
                    // them.
                    NR = dt.NewRow();

                    NR.ItemArray = dt.Rows[index].ItemArray;

                    NR["PROPERTYNAME"] = DBNull.Value;
                    // KEY becomes the largest KEY plus one, e.g. 7 becomes 8, so keys stay unique
                    // for the DEPEN and ADDSTATICVALUE lookups by KEY.
                    NR["KEY"] = Convert.ToInt16(dt.Select("KEY=MAX(KEY)")[0]["KEY"]) + 1;

                    NR["PROPERTYVALUE"] = "";
                    dt.Rows.InsertAt(NR, endindex + 1);

                    // Stored before rebinding, and value lists reloaded from the file's profile,
                    // because RowDataBound builds the editors from them.
                    SetFileProfileProperties(GetSelectedFileQueueID(), dt, true);
                    string profileid = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[GetSelectedFileQueueID()].Rows[0]["PROFILEID"].ToString();
                    CurProfilePropertyValues = GetProfilePropertiesValueList(profileid);

                    GrdProfileProps.DataSource = dt;
                    GrdProfileProps.DataBind();
                }
                dt.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Removes or clears one property row. The index comes from CommandArgument and the grid's
        /// values are read first. Rows added by the add button (PROPERTYNAME null) are removed; the
        /// profile's own rows keep their place and only have their value and default cleared. The
        /// result is stored and the mapped name, description, notes and location recomputed.
        /// </summary>
        protected void BtnRemoveProfileProperty_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            try
            {
                int index = Convert.ToInt16((sender as ImageButton).CommandArgument);

                System.Data.DataTable dt = GetFileProfileProperties(GetSelectedFileQueueID());


                using (ClsProfile objProfile = new ClsProfile())
                {
                    objProfile.blnShowDynProp = true;
                    objProfile.blnFillInherited = true;
                    objProfile.blndynamicfilename = true;

                    if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                    {
                        System.Data.DataTable dtExt = GetFileProfilePropertiesExternal(GetSelectedFileQueueID());
                        if (dtExt == null)
                            dtExt = new System.Data.DataTable();

                        dt = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtExt);
                        ArrayList dsselect = new ArrayList();
                        // Clears values tied to this property through ClearDepenPropVals before
                        // the row itself is removed or cleared.
                        objProfile.ClearDepenPropVals(dt.Rows[index]["PROPERTYID"].ToString(), ref dsselect, dtExt, ref dt);
                        dtExt.Dispose();
                    }
                    else
                    {
                        dt = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dt);
                    }


                    if (dt.Rows[index]["PROPERTYNAME"] == DBNull.Value)
                        dt.Rows.RemoveAt(index);
                    else
                    {
                        dt.Rows[index]["PROPERTYVALUE"] = "";
                        dt.Rows[index]["DEFAULTVALUE"] = "";
                    }
                }

                SetFileProfileProperties(GetSelectedFileQueueID(), dt, true);
                string profileid = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[GetSelectedFileQueueID()].Rows[0]["PROFILEID"].ToString();
                CurProfilePropertyValues = GetProfilePropertiesValueList(profileid);

                // Mapping is recomputed as in the DEPEN branch, from the changed table.
                string[] propmap = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                if ((propmap.Count() > 0))
                {
                    using (ClsProfile objProfile = new ClsProfile())
                    {

                        string profileid1 = propmap[0].Substring(0, 6);
                        System.Data.DataTable psid = setmappedDataTable();
                        if (ViewState["SelectedFileQueueID"] != null)
                        {
                            string FileQueueId = ViewState["SelectedFileQueueID"].ToString();
                            System.Data.DataSet dsCommon = (System.Data.DataSet)ViewState["DSFiles"];
                            DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + FileQueueId + "'");

                            string filename = DR[0]["ORG_FILENAME"].ToString();
                            TxtFileName.Text = objProfile.SetMappedFileName(Path.GetExtension(filename), psid, profileid1, dt, filename);
                            TxtDescription.Text = objProfile.SetMappedFileDescNotes(psid, profileid1, dt, true, filename);
                            txtNotes.Text = objProfile.SetMappedFileDescNotes(psid, profileid1, dt, false, filename);
                            string[] loc = objProfile.SetMappedBasLoc(psid, profileid1, dt).Split('>');
                            DR[0]["BASLOCID"] = loc[0];
                            DR[0]["BASLOCNM"] = loc[1];
                            DR[0]["DYNLOC"] = objProfile.SetMappedDynLoc(psid, profileid1, dt, Path.GetFileName(filename));
                            if (DR[0]["BASLOCID"].ToString() != "FALSE" && DR[0]["DYNLOC"].ToString() != "FALSE")
                            {
                                DR[0]["FOLDERID"] = "";
                            }
                            dsCommon.Tables["IMPORTFILES"].AcceptChanges();
                            ViewState["DSFiles"] = dsCommon;

                            dsCommon.Dispose();
                        }
                        psid.Dispose();

                    }
                }
                GrdProfileProps.DataSource = dt;
                GrdProfileProps.DataBind();
                dt.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Stores a file's property rows and the panel's fields. The table is replaced by a copy
        /// named with the queue id, so the caller keeps its own table; null leaves the file with
        /// none. The file's IMPORTFILES row then takes the panel's description, section, notes,
        /// flag and workflow, and its name when updatefilename is true and the name box is not
        /// blank; whichever file id is passed receives the panel's values, even when the panel
        /// shows another file.
        /// </summary>
        private void SetFileProfileProperties(string FileQueueID, System.Data.DataTable DT, bool updatefilename)
        {
            try
            {
                System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"];
                if (((System.Data.DataSet)ViewState["DSFiles"]).Tables.Contains(FileQueueID))
                    ds.Tables.Remove(FileQueueID);

                System.Data.DataTable NT = new System.Data.DataTable();
                if (DT != null)   // none: a file with no profile, which takes the panel's fields alone
                {
                    NT = DT.Copy();
                    NT.TableName = FileQueueID;
                    ds.Tables.Add(NT);
                }

                foreach (System.Data.DataRow dr in ds.Tables["IMPORTFILES"].Rows)
                {
                    if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        if (updatefilename)
                        {
                            if (TxtFileName.Text.Trim() != "")
                            {
                                dr["FILENAME"] = TxtFileName.Text.Trim();
                            }
                        }
                        dr["FILEDESCRIPTION"] = TxtDescription.Text.Trim();

                        dr["FILESECTION"] = DDLSection.Value;
                        // FlagID is reqd. in DataTable,to save it as flag for corresponding file
                        dr["NOTES"] = txtNotes.Text.Trim();
                        dr["FLAGID"] = cmbFlag.Value;

                        dr["WFID"] = DDLWF.Value;
                        break;
                    }
                }
                NT.Dispose();
                ds.Dispose();

            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Returns the stored table itself, not a copy, so changes to the result change the staged
        /// state; a file without a table gives null.
        /// </summary>
        private System.Data.DataTable GetFileProfileProperties(string FileQueueID)
        {
            try
            {
                using (System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"])
                {
                    return ds.Tables[FileQueueID];
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
        }

        /// <summary>
        /// Same as SetFileProfileProperties for the "_Ext" table, except that the file name is
        /// taken whenever the name box is not blank.
        /// </summary>
        private void SetFileProfilePropertiesExternal(string FileQueueID, System.Data.DataTable DT)
        {
            try
            {
                System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"];
                if (ds.Tables.Contains(FileQueueID + "_Ext"))
                {
                    ds.Tables.Remove(FileQueueID + "_Ext");
                    ds.AcceptChanges();
                }
                System.Data.DataTable NT = new System.Data.DataTable();
                NT = DT.Copy();
                NT.TableName = FileQueueID + "_Ext";
                ds.Tables.Add(NT);

                foreach (System.Data.DataRow dr in ds.Tables["IMPORTFILES"].Rows)
                {
                    if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        if (TxtFileName.Text.Trim() != "")
                        {
                            dr["FILENAME"] = TxtFileName.Text.Trim();
                        }
                        dr["FILEDESCRIPTION"] = TxtDescription.Text.Trim();

                        dr["FILESECTION"] = DDLSection.Value;
                        // FlagID is reqd. in DataTable,to save it as flag for corresponding file
                        dr["NOTES"] = txtNotes.Text.Trim();
                        dr["FLAGID"] = cmbFlag.Value;


                        dr["WFID"] = DDLWF.Value;
                        break;
                    }
                }
                NT.Dispose();
                ds.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Returns the stored "_Ext" table itself, or null when the file has none.
        /// </summary>
        private System.Data.DataTable GetFileProfilePropertiesExternal(string FileQueueID)
        {
            try
            {
                using (System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"])
                {
                    if (ds.Tables.Contains(FileQueueID + "_Ext"))
                        return ds.Tables[FileQueueID + "_Ext"];
                    else
                        return null;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
        }
        /// <summary>
        /// The lookup DataSet for external profiles lives in ViewState between postbacks;
        /// GetExternal_DS returns null until it is first set.
        /// </summary>
        private void SetExternal_DS(DataSet DS)
        {
            ViewState["DSExternal_Lookup"] = DS;
        }
        private DataSet GetExternal_DS()
        {
            return (DataSet)ViewState["DSExternal_Lookup"];
        }

        /// <summary>
        /// Shows a profile chosen in DDLProfiles and stamps it on staged files. "-1" or "" clears
        /// everything: per-file tables, hidden fields, grid and panel. Otherwise the profile's
        /// tables are loaded (dt[0] property rows, dt[1] value lists, dt[2] external rows, and last
        /// the mapping table when named dtProfPropMap), lock states set, files given the profile's
        /// rows and mapped fields, and the grid and hidden fields refilled.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID)
        {
            try
            {
                if (PROFILEID != "-1" && PROFILEID != "")
                {

                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        objProfile.blnFillInherited = true;
                        objProfile.blndynamicfilename = true;
                        objProfile.blnShowDynProp = true;
                        System.Data.DataTable[] dt = objProfile.GetProfilePropertiesDBValues(PROFILEID, FolderID, true);
                        // In the second filing mode, a BASLOC mapping whose FORMAT does not
                        // resolve (the absolute path lookup contains FALSE) and whose FORMATNAME
                        // path IsFileFolderExistbyPath answers with "-1" leaves no filing
                        // location, so the profile is refused with a message and the panel
                        // cleared.
                        if (RdgFilingMode.SelectedIndex == 1)
                            if (dt[dt.Length - 1].TableName == "dtProfPropMap")
                            {
                                DataRow[] BasLocrow = dt[dt.Length - 1].Select("MAPPEDTO='BASLOC'");
                                if (BasLocrow.Count() > 0)
                                    if (Common.GetAbsolutePath(Path.GetFileName(BasLocrow[0]["FORMAT"].ToString()), "N").Contains("FALSE"))
                                        if (IsFileFolderExistbyPath(BasLocrow[0]["FORMATNAME"].ToString()) == "-1")
                                        {
                                            GrdProfileProps.DataSource = null;
                                            GrdProfileProps.DataBind();
                                            DDLProfiles.SelectedIndex = -1;
                                            DDLProfiles.Value = "";
                                            TxtFileName.Text = "";
                                            txtNotes.Text = "";
                                            TxtDescription.Text = "";
                                            BtnImport.ClientEnabled = false;
                                            Common.ShowMessage(Resource.App_MessageTitle, "Could not find a valid filing location for the selected profile.");
                                            return;
                                        }

                            }

                        if (dt[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                        {
                            ExternalProfile.Value = "True";
                        }
                        else
                        {
                            ExternalProfile.Value = "False";
                        }

                        CurProfilePropertyValues = dt[1];

                        bool blnFilename = false;
                        bool blnDesc = false;
                        bool blnNote = false;

                        // The second flag returned enables the description box and the third the
                        // notes box, the same pairing ShowFileProfileProperties uses.
                        objProfile.setLocked_filenamedescnote(ref blnFilename, ref blnNote, ref blnDesc, dt[dt.Length - 1]);
                        TxtFileName.Enabled = blnFilename;
                        TxtDescription.Enabled = blnNote;
                        txtNotes.Enabled = blnDesc;

                        System.Data.DataSet dsCommon = new System.Data.DataSet();

                        if (ViewState["DSFiles"] != null)
                        {
                            dsCommon = (System.Data.DataSet)ViewState["DSFiles"];
                            // Stamps all files only when there are at least two more IMPORTFILES
                            // rows than other tables. With 3 files and no property tables, 3 >= 1
                            // + 1 holds and all are stamped; with 2 files of which one already has
                            // a table, 2 >= 2 + 1 fails and only the selected file is updated
                            // below.
                            if (dsCommon.Tables["IMPORTFILES"].Rows.Count >= (dsCommon.Tables.Count + 1))
                            {
                                foreach (DataRow dr in dsCommon.Tables["IMPORTFILES"].Rows)
                                {
                                    // Each file gets a copy of the profile's default property rows
                                    // and, through SetFileProfileProperties, the panel's
                                    // description, section, notes, flag and workflow.
                                    SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), dt[0], true);

                                    if (ExternalProfile.Value == "True")
                                    {
                                        SetFileProfilePropertiesExternal(dr["FILEQUEUEID"].ToString(), dt[2].Copy());
                                    }

                                    if (dt[dt.Length - 1].TableName == "dtProfPropMap")
                                    {
                                        if (dt[dt.Length - 1].Rows.Count > 0)
                                        {
                                            // Mapped values use the extension of the staged
                                            // FILEPATH and the name part of ORG_FILENAME, so each
                                            // file gets its own name even though the property
                                            // values are shared.
                                            dr["FILENAME"] = objProfile.SetMappedFileName(Path.GetExtension(dr["FILEPATH"].ToString()), dt[dt.Length - 1], PROFILEID, dt[0], Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            dr["NOTES"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], PROFILEID, dt[0], false, Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            dr["FILEDESCRIPTION"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], PROFILEID, dt[0], true, Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            string[] loc = objProfile.SetMappedBasLoc(dt[dt.Length - 1], PROFILEID, dt[0]).Split('>');
                                            dr["BASLOCID"] = loc[0];
                                            dr["BASLOCNM"] = loc[1];
                                            dr["DYNLOC"] = objProfile.SetMappedDynLoc(dt[dt.Length - 1], PROFILEID, dt[0], Path.GetFileName(dr["ORG_FILENAME"].ToString()));

                                            // A cleared FOLDERID makes ImportFileToDB build the
                                            // folder from BASLOCID and DYNLOC.
                                            if (dr["BASLOCID"].ToString() != "FALSE" && dr["DYNLOC"].ToString() != "FALSE")
                                            {
                                                dr["FOLDERID"] = "";
                                            }
                                            dsCommon.Tables["IMPORTFILES"].AcceptChanges();
                                        }
                                    }
                                }
                            }

                        }
                        // The selected file gets the profile even when the bulk stamping above was
                        // skipped.
                        if (ViewState["SelectedFileQueueID"].ToString() != "")
                        {
                            SetFileProfileProperties(GetSelectedFileQueueID(), dt[0], true);
                            if (ExternalProfile.Value == "True")
                            {
                                SetFileProfilePropertiesExternal(GetSelectedFileQueueID(), dt[2].Copy());
                            }
                        }

                        if (ViewState["DSFiles"] != null)
                        {
                            dsCommon = (System.Data.DataSet)ViewState["DSFiles"];
                            if (dt[dt.Length - 1].TableName == "dtProfPropMap")
                            {
                                if (dt[dt.Length - 1].Rows.Count > 0)
                                {
                                    DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + ViewState["SelectedFileQueueID"].ToString() + "'");
                                    if (DR.Length != 0)
                                    {
                                        foreach (DataRow dr in DR)
                                        {
                                            dr["FILENAME"] = objProfile.SetMappedFileName(Path.GetExtension(dr["FILEPATH"].ToString()), dt[dt.Length - 1], PROFILEID, dt[0], Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            dr["NOTES"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], PROFILEID, dt[0], false, Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            dr["FILEDESCRIPTION"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], PROFILEID, dt[0], true, Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            string[] loc = objProfile.SetMappedBasLoc(dt[dt.Length - 1], PROFILEID, dt[0]).Split('>');
                                            dr["BASLOCID"] = loc[0];
                                            dr["BASLOCNM"] = loc[1];
                                            dr["DYNLOC"] = objProfile.SetMappedDynLoc(dt[dt.Length - 1], PROFILEID, dt[0], Path.GetFileName(dr["ORG_FILENAME"].ToString()));
                                            // Here FOLDERID is cleared whenever BASLOCID is not
                                            // "FALSE"; DYNLOC is not tested in this spot.
                                            if (dr["BASLOCID"].ToString() != "FALSE")
                                            {
                                                dr["FOLDERID"] = "";
                                            }
                                            dsCommon.Tables["IMPORTFILES"].AcceptChanges();

                                            // The panel shows the selected file's mapped values.
                                            TxtFileName.Text = dr["FILENAME"].ToString();
                                            txtNotes.Text = dr["NOTES"].ToString();
                                            TxtDescription.Text = dr["FILEDESCRIPTION"].ToString();

                                        }
                                    }
                                    ViewState["DSFiles"] = dsCommon;
                                }
                                else
                                {
                                    // Without mapping rows, only the stored file name is shown.
                                    DataRow[] DR = dsCommon.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + ViewState["SelectedFileQueueID"].ToString() + "'");
                                    if (DR.Length != 0)
                                    {
                                        foreach (DataRow dr in DR)
                                        {
                                            TxtFileName.Text = dr["FILENAME"].ToString();
                                        }
                                    }

                                    ViewState["DSFiles"] = dsCommon;
                                }
                            }
                        }
                        GrdProfileProps.DataSource = dt[0];
                        GrdProfileProps.DataBind();
                        ArrayList dslkpData = new ArrayList();
                        foreach (DataRow dr in dt[0].Rows)
                        {
                            dslkpData.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
                        }
                        hfPropDS.Remove("PropDS");
                        hfPropDS.Set("PropDS", dslkpData);

                        // PropMap stores each mapping row as
                        // "PROFILEID♠MAPPEDTO♠FORMAT♠LOCKED♠FORMATNAME", the layout
                        // setmappedDataTable and BtnApplyToAll_Click parse back.
                        hfPropDS.Remove("PropMap");
                        ArrayList dsMapping = new ArrayList();
                        foreach (DataRow dr in dt[dt.Length - 1].Rows)
                        {
                            dsMapping.Add(dr["PROFILEID"].ToString() + "♠" + dr["MAPPEDTO"].ToString() + "♠" + dr["FORMAT"].ToString() + "♠" + dr["LOCKED"].ToString() + "♠" + dr["FORMATNAME"].ToString());
                        }
                        hfPropDS.Set("PropMap", dsMapping);

                        // The stored tables are copies, so the loaded originals can be disposed.
                        dt[0].Dispose();
                        dt[1].Dispose();
                        if (dt[2] != null)
                            dt[2].Dispose();
                        BtnImport.ClientEnabled = true;

                        if (dsCommon != null)
                            dsCommon.Dispose();

                    }
                }
                else
                {
                    if (ViewState["DSFiles"] != null)
                    {
                        System.Data.DataSet dsFiles = (System.Data.DataSet)ViewState["DSFiles"];

                        // Walks the tables backwards so removals do not shift the indexes still to
                        // be visited; only IMPORTFILES stays.
                        for (int i = dsFiles.Tables.Count - 1; i >= 0; i--)
                        {
                            using (System.Data.DataTable dt = dsFiles.Tables[i])
                            {
                                if (dt.TableName != "IMPORTFILES")
                                    dsFiles.Tables.Remove(dt);
                            }
                        }
                        dsFiles.AcceptChanges();
                        ViewState["DSFiles"] = dsFiles;
                        dsFiles.Dispose();

                    }

                    hfPropDS.Remove("PropDS");
                    hfPropDS.Remove("PropMap");

                    GrdProfileProps.DataSource = null;
                    GrdProfileProps.DataBind();

                    DDLProfiles.SelectedIndex = -1;
                    DDLProfiles.Value = "";

                    TxtFileName.Text = "";
                    txtNotes.Text = "";
                    TxtDescription.Text = "";
                    BtnImport.ClientEnabled = false;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Loads a staged file back into the panel. The profile id comes from the file's own table,
        /// or "" when it has none; the profile's definitions supply the value lists, lock states,
        /// external flag and hidden fields, but the grid is bound to the file's stored rows so its
        /// own values show. Name, description, section, notes, flag and workflow come from the
        /// file's IMPORTFILES row.
        /// </summary>
        private void ShowFileProfileProperties(string FileQueueID)
        {
            try
            {
                System.Data.DataTable dtFile = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[FileQueueID];   // none: a file with no profile
                string profileid = dtFile == null ? "" : dtFile.Rows[0]["PROFILEID"].ToString();
                DDLProfiles.Value = profileid;

                using (ClsProfile objProfile = new ClsProfile())
                {
                    objProfile.blnFillInherited = true;
                    objProfile.blnShowDynProp = true;
                    objProfile.blndynamicfilename = true;
                    System.Data.DataTable[] dt = objProfile.GetProfilePropertiesDBValues(profileid, FolderID, false);
                    // An empty property list, as with no profile, counts as not external.
                    if (dt[0].Rows.Count == 0 || dt[0].Rows[0]["ISEXTERNAL"].ToString() == "False")
                    {
                        ExternalProfile.Value = "False";
                    }
                    else
                    {
                        ExternalProfile.Value = "True";
                    }

                    CurProfilePropertyValues = dt[1];

                    bool blnfilename = false;
                    bool blndesc = false;
                    bool blnnote = false;

                    objProfile.setLocked_filenamedescnote(ref blnfilename, ref blndesc, ref blnnote, dt[dt.Length - 1]);
                    TxtFileName.Enabled = blnfilename;
                    TxtDescription.Enabled = blndesc;
                    txtNotes.Enabled = blnnote;

                    ArrayList dslkpData = new ArrayList();
                    foreach (DataRow dr in dt[0].Rows)
                    {
                        dslkpData.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
                    }
                    hfPropDS.Remove("PropDS");
                    hfPropDS.Set("PropDS", dslkpData);

                    hfPropDS.Remove("PropMap");
                    ArrayList dsMapping = new ArrayList();
                    foreach (DataRow dr in dt[dt.Length - 1].Rows)
                    {
                        dsMapping.Add(dr["PROFILEID"].ToString() + "♠" + dr["MAPPEDTO"].ToString() + "♠" + dr["FORMAT"].ToString() + "♠" + dr["LOCKED"].ToString() + "♠" + dr["FORMATNAME"].ToString());
                    }
                    hfPropDS.Set("PropMap", dsMapping);
                    GrdProfileProps.DataSource = GetFileProfileProperties(FileQueueID);
                    GrdProfileProps.DataBind();

                    dt[0].Dispose();
                    dt[1].Dispose();
                    System.Data.DataSet dsCommon = ((System.Data.DataSet)ViewState["DSFiles"]);
                    foreach (DataRow dr in dsCommon.Tables["IMPORTFILES"].Rows)
                    {
                        if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                        {
                            TxtFileName.Text = dr["FILENAME"].ToString();
                            TxtDescription.Text = dr["FILEDESCRIPTION"].ToString();
                            DDLSection.Value = dr["FILESECTION"];
                            txtNotes.Text = dr["NOTES"].ToString();
                            cmbFlag.Value = dr["FLAGID"];
                            DDLWF.Value = dr["WFID"];
                            break;
                        }
                    }
                }

            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Returns the profile's value lists, the second table from GetProfilePropertiesDBValues,
        /// or null when fewer than two come back or the lookup throws.
        /// </summary>
        private System.Data.DataTable GetProfilePropertiesValueList(string PROFILEID)
        {
            try
            {
                using (ClsProfile objProfile = new ClsProfile())
                {
                    objProfile.blnShowDynProp = true;
                    objProfile.blnFillInherited = true;
                    objProfile.blndynamicfilename = true;
                    System.Data.DataTable[] dt = objProfile.GetProfilePropertiesDBValues(PROFILEID, FolderID, false);
                    if (dt.Length > 1)
                        return dt[1];
                    else
                        return null;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
        }


        /// <summary>
        /// Builds the IMPORTFILES schema. Every column has the default string type, so in rows
        /// added by AddFileToGrid HASRIGHTS holds "True" and CREATEDDATE holds the date as text;
        /// FILEQUEUEID is the primary key, so adding a second row with the same id throws.
        /// </summary>
        private System.Data.DataTable GetImportFilesBlankTable()
        {
            try
            {
                using (System.Data.DataTable dt = new System.Data.DataTable("IMPORTFILES"))
                {
                    dt.Columns.Add(new System.Data.DataColumn("FILENAME"));
                    dt.Columns.Add(new System.Data.DataColumn("FILEPATH"));
                    dt.Columns.Add(new System.Data.DataColumn("FILEQUEUEID"));
                    dt.PrimaryKey = new DataColumn[] { dt.Columns["FILEQUEUEID"] };
                    dt.Columns.Add(new System.Data.DataColumn("FILEDESCRIPTION"));
                    dt.Columns.Add(new System.Data.DataColumn("UPLOADSTATUS"));

                    dt.Columns.Add(new System.Data.DataColumn("FILESECTION"));
                    dt.Columns.Add(new System.Data.DataColumn("FILESIZE"));
                    dt.Columns.Add(new System.Data.DataColumn("CREATEDDATE"));
                    dt.Columns.Add(new System.Data.DataColumn("NOTES"));
                    dt.Columns.Add(new System.Data.DataColumn("FLAGID"));
                    dt.Columns.Add(new System.Data.DataColumn("WFID"));
                    dt.Columns.Add(new System.Data.DataColumn("ORG_FILENAME"));
                    dt.Columns.Add(new System.Data.DataColumn("FOLDERID"));
                    dt.Columns.Add(new System.Data.DataColumn("BASLOCNM"));
                    dt.Columns.Add(new System.Data.DataColumn("BASLOCID"));
                    dt.Columns.Add(new System.Data.DataColumn("DYNLOC"));
                    dt.Columns.Add(new System.Data.DataColumn("HASRIGHTS"));
                    return dt;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
        }

        /// <summary>
        /// When no file is selected and files exist, selects the first staged row in the grid by
        /// its key; the stored id itself is not changed here.
        /// </summary>
        private void SelectDefaultFileQueueID()
        {
            try
            {
                if (ViewState["SelectedFileQueueID"].ToString() == "")
                {
                    if (((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows.Count > 0)
                    {
                        string FileQueueId = ((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[0]["FILEQUEUEID"].ToString();
                        GrdAttachments.Selection.SelectRowByKey(FileQueueId);
                    }
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// The stored id, or the first staged file's id when it is "". A missing ViewState entry or
        /// an empty file list makes the lookup throw, which is reported and gives null.
        /// </summary>
        private string GetSelectedFileQueueID()
        {
            try
            {
                if (ViewState["SelectedFileQueueID"].ToString() == "")
                {
                    return ((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[0]["FILEQUEUEID"].ToString();
                }
                else
                {
                    return ViewState["SelectedFileQueueID"].ToString();
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return null;
            }
        }

        /// <summary>
        /// Copies the active file's properties and panel fields to every staged file. The grid's
        /// values are read into dt; unique and dynamic rows are adjusted per file, mapping
        /// recomputes each file's name, description, notes and location, and each file's table is
        /// replaced by a copy of dt. Flag and workflow always come from the panel, description and
        /// notes too when no mapping ran. An active file without a table sends every file the
        /// panel's fields alone.
        /// </summary>
        protected void BtnApplyToAll_Click(object sender, EventArgs e)
        {
            try
            {
                bool blnConditionMet = false;
                System.Data.DataTable dtExt = new System.Data.DataTable();
                System.Data.DataTable dt = new System.Data.DataTable();
                string ActiveFileQueueID = GetSelectedFileQueueID();

                dt = GetFileProfileProperties(ActiveFileQueueID);
                if (dt == null)
                {   // no profile: each file takes the panel's fields alone
                    foreach (DataRow DR in ((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows)
                        SetFileProfileProperties(DR["FILEQUEUEID"].ToString(), null, false);
                    return;
                }

                using (ClsProfile objProfile = new ClsProfile())
                {
                    objProfile.blnShowDynProp = true;
                    objProfile.blnFillInherited = true;
                    objProfile.blndynamicfilename = true;

                    // The active file's grid is read the way its profile needs; for non-external
                    // files dtExt stays an empty table, copied each pass but not added.
                    if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                    {
                        dtExt = GetFileProfilePropertiesExternal(ActiveFileQueueID);
                        dt = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtExt);
                    }
                    else
                    {
                        dt = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dt);
                    }
                }

                System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"];
                System.Data.DataTable dtActive = dt.Copy();   // the panel's values: the active file keeps its unique ones

                foreach (DataRow DR in ds.Tables["IMPORTFILES"].Rows)
                {
                    DataTable tmpDtExt = dtExt.Copy();

                    // Selected from dt on every pass, since the rows are changed in place below.
                    System.Data.DataRow[] drUnique = dt.Select("UNIQUEVAL='TRUE'");
                    System.Data.DataRow[] dr = dt.Select("DYNAMIC_TAGS <>''");

                    // With no unique and no dynamic rows every file gets an identical copy;
                    // external files also get their own copy of the _Ext table.
                    if ((from l in drUnique select l).Count() == 0 && (from l in dr select l).Count() == 0)
                    {
                        if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                        {
                            SetFileProfileProperties(DR["FILEQUEUEID"].ToString(), dt.Copy(), false);
                            SetFileProfilePropertiesExternal(DR["FILEQUEUEID"].ToString(), tmpDtExt);
                        }
                        else
                        {
                            SetFileProfileProperties(DR["FILEQUEUEID"].ToString(), dt.Copy(), false);
                        }
                    }
                    else
                    {
                        foreach (DataRow drclear in drUnique)
                        {
                            // Unique values stay only on the active file; the others are blanked,
                            // since ValidateProfilesProperties checks unique values across all
                            // files. The active file's value comes from dtActive at the same row
                            // index, as dtActive is a copy of dt.
                            drclear["PROPERTYVALUE"] = DR["FILEQUEUEID"].ToString() != ActiveFileQueueID ? "" : dtActive.Rows[dt.Rows.IndexOf(drclear)]["PROPERTYVALUE"];
                        }
                        foreach (DataRow drc in dr)
                        {
                            // Dynamic values are recomputed for each file, except external rows
                            // and UserGroup rows that already have a value.
                            if (!(dt.Rows[0]["ISEXTERNAL"].ToString() == "True" && drc["PROPERTYVALUE"].ToString() != ""))
                            {
                                if (!(drc["DATATYPE"].ToString() == "UserGroup" && drc["PROPERTYVALUE"].ToString() != ""))
                                {
                                    // Evaluate_Dynamic_Index returns either a value or
                                    // "value♠tags": "V1♠T2" sets PROPERTYVALUE to V1 and
                                    // DYNAMIC_TAGS to T2, while "V1" sets only the value.
                                    string retval = new ClsProfile().Evaluate_Dynamic_Index(drc["DYNAMIC_TAGS"].ToString(), drc["DATATYPE"].ToString(), drc["PROPERTYID"].ToString(), dt).ToString();
                                    if (retval.Contains('♠'))
                                    {
                                        drc["DYNAMIC_TAGS"] = retval.Substring(retval.IndexOf('♠') + 1);
                                        drc["PROPERTYVALUE"] = retval.Substring(0, retval.IndexOf('♠'));
                                    }
                                    else
                                    {
                                        drc["PROPERTYVALUE"] = retval;
                                    }
                                }
                            }

                        }
                    }

                    #region Mappin
                    // PropMap is parsed the same way as in setmappedDataTable; mapped values are
                    // computed from dt and the file's ORG_FILENAME.
                    if (hfPropDS.Get("PropMap") != DBNull.Value)
                    {

                        using (ClsProfile objProfile = new ClsProfile())
                        {

                            using (System.Data.DataTable psid = new DataTable())
                            {
                                psid.Columns.Add("PROFILEID");
                                psid.Columns.Add("MAPPEDTO");
                                psid.Columns.Add("FORMAT");
                                psid.Columns.Add("FORMATNAME");
                                psid.Columns.Add("LOCKED");

                                string[] strargument = (from x in ((IEnumerable)hfPropDS.Get("PropMap")).Cast<object>() select x.ToString()).ToArray();
                                if ((strargument.Count() > 0))
                                {
                                    string profileid = strargument[0].Substring(0, 6);
                                    foreach (string rec in strargument)
                                    {
                                        string fnum = "";
                                        string dform = "";
                                        string fname;

                                        bool blnlock = false;

                                        fnum = "";
                                        dform = "";
                                        fname = "";
                                        if (rec != "")
                                        {
                                            string[] propmap = rec.Split(new string[] { "♠" }, StringSplitOptions.None);
                                            for (int x = 0; x < (from l in propmap select l).Count(); x++)
                                            {
                                                string strread = "";

                                                strread = propmap[x];
                                                if (strread != "")
                                                {

                                                    if (x == 1)
                                                    {
                                                        fnum = strread.Substring(0, 6);
                                                    }
                                                    else if (x == 2)
                                                    {
                                                        dform = strread;
                                                    }
                                                    else if (x == 3)
                                                    {
                                                        if (strread.ToUpper().Contains("true".ToUpper()))
                                                        {
                                                            blnlock = true;
                                                        }
                                                        else
                                                        {
                                                            blnlock = false;
                                                        }
                                                    }
                                                    else if (x == 4)
                                                    {
                                                        fname = strread;
                                                    }
                                                }
                                            }
                                            DataRow drpsid = psid.NewRow();
                                            drpsid["MAPPEDTO"] = fnum;
                                            drpsid["FORMAT"] = dform;
                                            drpsid["FORMATNAME"] = fname;
                                            drpsid["LOCKED"] = blnlock;
                                            drpsid["PROFILEID"] = profileid;
                                            psid.Rows.Add(drpsid);
                                        }
                                    }

                                    string filename = DR["ORG_FILENAME"].ToString();
                                    DR["FILENAME"] = objProfile.SetMappedFileName(Path.GetExtension(filename), psid, profileid, dt, filename);
                                    DR["FILEDESCRIPTION"] = objProfile.SetMappedFileDescNotes(psid, profileid, dt, true, filename);
                                    DR["NOTES"] = objProfile.SetMappedFileDescNotes(psid, profileid, dt, false, filename);
                                    string[] loc = objProfile.SetMappedBasLoc(psid, profileid, dt).Split('>');
                                    DR["BASLOCID"] = loc[0];
                                    DR["BASLOCNM"] = loc[1];
                                    DR["DYNLOC"] = objProfile.SetMappedDynLoc(psid, profileid, dt, filename);
                                    if (DR["BASLOCID"].ToString() != "FALSE" && DR["DYNLOC"].ToString() != "FALSE")
                                    {
                                        DR["FOLDERID"] = "";
                                    }
                                    // Records that mapping ran, so the panel's description and
                                    // notes are not copied over the mapped ones below.
                                    blnConditionMet = true;
                                }
                                else
                                {
                                    blnConditionMet = false;
                                }

                                //copy profilelookup and profileplterm ds to importfiles ds
                                System.Data.DataTable dtNT = dt.Copy();
                                // Replaces the file's table with a copy of dt and removes its old
                                // _Ext table; for external profiles a fresh one is added below.
                                ds.Tables.Remove(DR["FILEQUEUEID"].ToString());
                                dtNT.TableName = DR["FILEQUEUEID"].ToString();
                                ds.Tables.Add(dtNT);
                                if (ds.Tables.Contains((DR["FILEQUEUEID"].ToString()) + "_Ext"))
                                {
                                    ds.Tables.Remove(DR["FILEQUEUEID"].ToString() + "_Ext");
                                    ds.AcceptChanges();
                                }
                                dtNT.Dispose();
                            }
                        }
                    }
                    else
                    {
                        blnConditionMet = false;
                    }

                    #endregion

                    // External files get their own copy of the active file's _Ext table.
                    if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                    {
                        tmpDtExt.TableName = (DR["FILEQUEUEID"].ToString()) + "_Ext";
                        ds.Tables.Add(tmpDtExt);
                    }

                    // Without mapping, description and notes come from the panel.
                    if (blnConditionMet == false)
                    {
                        DR["FILEDESCRIPTION"] = TxtDescription.Text.Trim();
                        DR["NOTES"] = txtNotes.Text.Trim();
                    }

                    DR["FLAGID"] = cmbFlag.Value;
                    DR["WFID"] = DDLWF.Value;
                }

                ViewState["DSFiles"] = ds;

                // When the active file is not the last staged row, the panel is reloaded for it
                // from its new table, or from the default profile if that table is empty, and it
                // stays selected.
                if (ds.Tables["IMPORTFILES"].Rows[ds.Tables["IMPORTFILES"].Rows.Count - 1]["FILEQUEUEID"].ToString() != ActiveFileQueueID)
                {
                    if (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ActiveFileQueueID].Rows.Count > 0)
                    { ShowFileProfileProperties(ActiveFileQueueID); }
                    else
                    { ShowProfileProperties(ViewState["DefaultProfileID"].ToString()); }

                    ViewState["SelectedFileQueueID"] = ActiveFileQueueID;
                }
                ds.Dispose();
                dt.Dispose();
                dtExt.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Returns "" when every file passes, otherwise the messages joined together. Files without
        /// a property table are skipped, though the selected one still stores the panel's fields.
        /// The selected file's grid edits are stored before checking, each file is validated with
        /// its own name, and all tables are merged so ValidateUniqueValues can find a unique value
        /// used by two files.
        /// </summary>
        protected string ValidateProfilesProperties()
        {
            using (ClsProfile objProfile = new ClsProfile())
            {
                objProfile.blnFillInherited = true;
                objProfile.blnShowDynProp = true;
                objProfile.blndynamicfilename = true;

                string ValidStr = "";

                System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"];
                if (ds == null)
                    return "";

                using (System.Data.DataTable dtCommon = new System.Data.DataTable())
                {
                    foreach (System.Data.DataRow dr in ds.Tables["IMPORTFILES"].Rows)
                    {
                        if (!ds.Tables.Contains(dr["FILEQUEUEID"].ToString()))
                        {
                            if (dr["FILEQUEUEID"].ToString() == GetSelectedFileQueueID())
                                SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), null, true);   // it keeps the panel's fields
                            continue;   // a file going where no profile is set has no properties to check
                        }
                        if (dr["FILEQUEUEID"].ToString() == GetSelectedFileQueueID())
                        {
                            System.Data.DataTable temp_dt = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[dr["FILEQUEUEID"].ToString()];

                            if (temp_dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                            {
                                DataTable dtExt = GetFileProfilePropertiesExternal(dr["FILEQUEUEID"].ToString());
                                SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, temp_dt, ref dtExt), true);
                                if (dtExt != null)
                                {
                                    dtExt.Dispose();
                                }
                            }
                            else
                            {
                                SetFileProfileProperties(dr["FILEQUEUEID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, temp_dt), true);
                            }

                            dtCommon.Merge(temp_dt);
                            temp_dt.Dispose();
                        }
                        else
                        {
                            System.Data.DataTable temp_dt = ((System.Data.DataSet)ViewState["DSFiles"]).Tables[dr["FILEQUEUEID"].ToString()];
                            dtCommon.Merge(temp_dt);
                            temp_dt.Dispose();
                        }

                        // Each file is validated against its stored rows, with its own name for
                        // the message.
                        ValidStr += objProfile.ValidateProfilePropertiesValues(dr["FILENAME"].ToString(), GetFileProfileProperties(dr["FILEQUEUEID"].ToString()));

                    }
                    ValidStr += objProfile.ValidateUniqueValues("", dtCommon, true);
                }
                ds.Dispose();
                return ValidStr;
            }
        }

        /// <summary>
        /// Sets each row's remove button from UPLOADSTATUS, read by visible index from IMPORTFILES,
        /// so grid rows are taken to follow table order. "1" shows a done icon and "2" an error
        /// icon, both without a client click; files staged by AddFileToGrid have no status, read as
        /// "", which enters the block but leaves the icon, and in EDITDOC mode their button is
        /// disabled.
        /// </summary>
        protected void GrdAttachments_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == DevExpress.Web.GridViewRowType.Data)
                {
                    string UploadStatus = ((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"].Rows[e.VisibleIndex]["UPLOADSTATUS"].ToString();

                    if (UploadStatus != "0")
                    {
                        System.Web.UI.WebControls.ImageButton imgBtn = (System.Web.UI.WebControls.ImageButton)GrdAttachments.FindRowCellTemplateControl(e.VisibleIndex, GrdAttachments.Columns[1] as DevExpress.Web.GridViewDataColumn, "BtnRemove");
                        if (imgBtn != null)
                        {
                            switch (UploadStatus)
                            {
                                case "1":
                                    imgBtn.ImageUrl = "~/images/done.png";
                                    imgBtn.OnClientClick = "";
                                    imgBtn.ToolTip = Resource.Done;
                                    break;
                                case "2":
                                    imgBtn.ImageUrl = "~/images/error.png";
                                    imgBtn.OnClientClick = "";
                                    imgBtn.ToolTip = Resource.Error;
                                    break;
                                default:
                                    break;
                            }

                            if (Request["OPENFROM"] == "EDITDOC")
                            {
                                imgBtn.Enabled = false;
                            }

                        }
                    }
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Decides whether a staged file's content already exists. Mail files (.MSG, .EML) are
        /// matched by the message id from Common.GetMsgId, other files by the hash
        /// GalbeRio.ModMain.GetHash makes of their bytes. A null hash counts as no duplicate.
        /// Details of a match are left in ViewState for the popup; earlier ones are cleared first.
        /// </summary>
        private bool CheckDuplicateFile(string fileName, string filePath)
        {
            ClearDuplicateFileDetails();

            byte[] MyData = Common.GetBytesFromFile(filePath);
            // The extension is taken after upper-casing, so ".msg" and ".Msg" both match.
            String ext = Path.GetExtension(fileName.ToUpper());

            if (ext == ".MSG" || ext == ".EML")
            {
                string messageIdString = Common.GetMsgId(MyData, ext);

                return ChkIfMsgIDExists(messageIdString);
            }

            byte[] Hash1 = GalbeRio.ModMain.GetHash(ref MyData);

            if (Hash1 == null)
            {
                return false;
            }

            return ChkIfHashCodeExists(Hash1);
        }

        /// <summary>
        /// Looks for a stored file not flagged deleted whose HASHCODE text equals the message id;
        /// an empty id is no match. Rows are ordered by FILECREATEDDATE, so
        /// SetDuplicateFileDetails, which reads the last row, reports the newest match. Errors are
        /// reported and count as no duplicate.
        /// </summary>
        private bool ChkIfMsgIDExists(string msgID)
        {
            if (string.IsNullOrEmpty(msgID))
            {
                return false;
            }

            DBOperation.clsSQLDBOperation objDbOperation = new clsSQLDBOperation(Common.GetConnStr());

            try
            {
                objDbOperation.OpenConnection();
                string hashcode = msgID.Replace("'", "''");

                using (System.Data.DataTable dt = objDbOperation.cmdDataTable("SELECT FILENAME, DBO.NAMEPATH(FILEID,'N') AS PATH, FILECREATEDDATE, FILEDELETEFLAG, U.FULLNAME AS CREATEDBY FROM CONTAINER C INNER JOIN USERMASTER U ON C.CREATEDBY=U.USERID WHERE HASHCODE='" + hashcode + "' AND FILEDELETEFLAG <>'Y' ORDER BY FILECREATEDDATE"))
                {
                    if (dt == null || dt.Rows.Count == 0)
                    {
                        return false;
                    }

                    SetDuplicateFileDetails(dt);
                    return true;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return false;
            }
            finally
            {
                objDbOperation.closeConnection();
                objDbOperation.Dispose();
            }
        }

        /// <summary>
        /// Asks the CHECK_DUPLICATE_HASH procedure for stored files with this hash; any row means a
        /// duplicate and its last row is kept for the popup. Errors are reported and count as no
        /// duplicate.
        /// </summary>
        private bool ChkIfHashCodeExists(byte[] hashBytes)
        {
            if (hashBytes == null)
            {
                return false;
            }

            DBOperation.clsSQLDBOperation objDbOperation = new clsSQLDBOperation(Common.GetConnStr());

            try
            {
                ArrayList arrParamname = new ArrayList();
                ArrayList arrParamvals = new ArrayList();

                arrParamname.Add("HASH");
                arrParamvals.Add(hashBytes);

                objDbOperation.OpenConnection();

                using (System.Data.DataTable dt = objDbOperation.storeProcedureDataTable("CHECK_DUPLICATE_HASH", arrParamname, arrParamvals))
                {
                    if (dt == null || dt.Rows.Count == 0)
                    {
                        return false;
                    }

                    SetDuplicateFileDetails(dt);
                    return true;
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return false;
            }
            finally
            {
                objDbOperation.closeConnection();
                objDbOperation.Dispose();
            }
        }

        /// <summary>
        /// Keeps the last row's name, folder, date, creator and deleted flag in ViewState for
        /// ShowDuplicateFilePopup. The folder is the PATH's directory, or PATH itself when it has
        /// none: "A\B\c.pdf" gives "A\B", "c.pdf" gives "c.pdf". A null date becomes "", others the
        /// current culture's short date.
        /// </summary>
        private void SetDuplicateFileDetails(System.Data.DataTable dtDuplicateFile)
        {
            DataRow drRow = dtDuplicateFile.Rows[dtDuplicateFile.Rows.Count - 1];

            string path = Convert.ToString(drRow["PATH"]);
            string dirPath = Path.GetDirectoryName(path);

            ViewState["DuplicateFileName"] = Convert.ToString(drRow["FILENAME"]);
            ViewState["DuplicateFilePath"] = string.IsNullOrEmpty(dirPath) ? path : dirPath;
            ViewState["DuplicateFileSavedOn"] = drRow["FILECREATEDDATE"] == DBNull.Value ? "" : Convert.ToDateTime(drRow["FILECREATEDDATE"]).ToShortDateString();
            ViewState["DuplicateFileSavedBy"] = Convert.ToString(drRow["CREATEDBY"]);
            ViewState["DuplicateFileDeleted"] = Convert.ToString(drRow["FILEDELETEFLAG"]) == "Y";
        }

        /// <summary>
        /// Keeps the name, path and queue id of the file waiting on the user's answer.
        /// </summary>
        private void SavePendingDuplicateFile(string[] fileItems)
        {
            ViewState["PendingDuplicateFileName"] = fileItems[0];
            ViewState["PendingDuplicateFilePath"] = fileItems[1];
            ViewState["PendingDuplicateFileQueueID"] = fileItems[2];
        }

        /// <summary>
        /// Stages attached files in order. Each entry is "name|path|queueid"; empty entries or ones
        /// with fewer than three parts are skipped, and unless dragged, paths outside ~/Upload are
        /// skipped too. At the first content duplicate that file and the entries after it are
        /// saved, the popup shown, and processing stops until ProcessPendingDuplicateFile gets the
        /// answer. When all entries are done, pending state is cleared and the attach or drag flow
        /// completed.
        /// </summary>
        private void ProcessAttachedFiles(string[] fileCollection, bool completeAsDragFile = false)
        {
            for (int index = 0; index < fileCollection.Length; index++)
            {
                string fileData = fileCollection[index];
                if (string.IsNullOrEmpty(fileData))
                {
                    continue;
                }

                string[] fileItems = fileData.Split(new string[] { "|" }, StringSplitOptions.None);
                if (fileItems.Length < 3)
                {
                    continue;
                }

                // Dragged files come from the session and are not tested against the upload
                // folder.
                if (!completeAsDragFile && !IsInUploadFolder(fileItems[1]))
                {
                    continue;
                }

                if (CheckDuplicateFile(fileItems[0], fileItems[1]))
                {
                    SavePendingDuplicateFile(fileItems);

                    // Saves only what comes after the duplicate: with 4 entries and a duplicate at
                    // index 1, 4 - 1 - 1 = 2 entries, indexes 2 and 3, are copied; a duplicate at
                    // the last index saves an empty array.
                    int remainingFilesCount = fileCollection.Length - index - 1;
                    string[] remainingFiles = new string[remainingFilesCount];
                    if (remainingFilesCount > 0)
                    {
                        Array.Copy(fileCollection, index + 1, remainingFiles, 0, remainingFilesCount);
                    }

                    ViewState["PendingDuplicateRemainingFiles"] = remainingFiles;
                    ViewState["PendingDuplicateIsDragFile"] = completeAsDragFile;
                    ShowDuplicateFilePopup();
                    return;
                }

                // Files without a duplicate are staged at once.
                AddFileToGrid(fileItems[0], fileItems[1], fileItems[2]);

                if (completeAsDragFile)
                {
                    FillImportFilesGrid();
                }
            }

            ClearPendingDuplicateFile();

            if (completeAsDragFile)
            {
                CompleteDragFileFlow();
                return;
            }

            CompleteAttachFilesFlow();
        }

        /// <summary>
        /// Resolves both paths fully, so a path with ".." segments is judged by where it really
        /// points, and compares with a trailing separator, so "...\Upload2\x" does not match
        /// "...\Upload\". The comparison ignores case, and a path that cannot be resolved counts as
        /// outside.
        /// </summary>
        private bool IsInUploadFolder(string filePath)
        {
            try
            {
                string uploadFolder = Path.GetFullPath(Server.MapPath("~/Upload")).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                string fullPath = Path.GetFullPath(filePath);
                return fullPath.StartsWith(uploadFolder, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Each value is JavaScript-string-encoded before going between double quotes in the call
        /// to the browser's ShowDuplicateFilePopup. The script is registered on UPFiles and that
        /// panel is updated, so the script runs with the partial postback.
        /// </summary>
        private void ShowDuplicateFilePopup()
        {
            string fileName = HttpUtility.JavaScriptStringEncode(Convert.ToString(ViewState["DuplicateFileName"]));
            string filePath = HttpUtility.JavaScriptStringEncode(Convert.ToString(ViewState["DuplicateFilePath"]));
            string savedOn = HttpUtility.JavaScriptStringEncode(Convert.ToString(ViewState["DuplicateFileSavedOn"]));
            string savedBy = HttpUtility.JavaScriptStringEncode(Convert.ToString(ViewState["DuplicateFileSavedBy"]));
            bool isDeleted = ViewState["DuplicateFileDeleted"] != null && Convert.ToBoolean(ViewState["DuplicateFileDeleted"]);

            ScriptManager.RegisterStartupScript(UPFiles, UPFiles.GetType(), "DuplicateFilePopup", "ShowDuplicateFilePopup(\"" + fileName + "\",\"" + filePath + "\",\"" + savedOn + "\",\"" + savedBy + "\"," + (isDeleted ? "true" : "false") + ");", true);

            UPFiles.Update();
        }

        /// <summary>
        /// Continues the queue after the popup's answer. Missing pending data clears everything and
        /// stops. FolderID is reread because AddFileToGrid copies it into the new row and this
        /// branch of Page_Load does not set it. The current pending file is cleared first, so a
        /// duplicate found among the remaining entries can store its own; saving adds the file,
        /// skipping leaves it out.
        /// </summary>
        private void ProcessPendingDuplicateFile(bool saveDuplicate)
        {
            if (ViewState["PendingDuplicateFileName"] == null || ViewState["PendingDuplicateFilePath"] == null || ViewState["PendingDuplicateFileQueueID"] == null)
            {
                ClearPendingDuplicateFile();
                return;
            }

            FolderID = Request["FDID"];

            string fileName = ViewState["PendingDuplicateFileName"].ToString();
            string filePath = ViewState["PendingDuplicateFilePath"].ToString();
            string tempFileName = ViewState["PendingDuplicateFileQueueID"].ToString();
            string[] remainingFiles = ViewState["PendingDuplicateRemainingFiles"] as string[];
            // Whether the paused batch came from dragging, so it completes the same way it
            // started.
            bool completeAsDragFile = ViewState["PendingDuplicateIsDragFile"] != null && Convert.ToBoolean(ViewState["PendingDuplicateIsDragFile"]);


            ClearCurrentPendingDuplicateFile();

            if (saveDuplicate)
            {
                AddFileToGrid(fileName, filePath, tempFileName);

                if (completeAsDragFile)
                {
                    FillImportFilesGrid();
                }
            }

            // Remaining entries go back through ProcessAttachedFiles, which may stop again at the
            // next duplicate and finishes the flow itself.
            if (remainingFiles != null && remainingFiles.Length > 0)
            {
                ProcessAttachedFiles(remainingFiles, completeAsDragFile);
                return;
            }

            ClearPendingDuplicateFile();

            if (completeAsDragFile)
            {
                CompleteDragFileFlow();
                return;
            }

            CompleteAttachFilesFlow();
        }

        /// <summary>
        /// Ends a drag import: the hidden field and session list are cleared so the files are not
        /// staged again, and the selected file is shown.
        /// </summary>
        private void CompleteDragFileFlow()
        {
            TxtFilesAttached.Value = "";
            Session["DRAGFILE"] = null;

            if (ViewState["SelectedFileQueueID"] != null && ViewState["SelectedFileQueueID"].ToString() != "")
            {
                ShowFileProfileProperties(ViewState["SelectedFileQueueID"].ToString());
            }

            UPFiles.Update();
        }

        /// <summary>
        /// Ends an attach: the grid is rebound, the previously selected file's grid edits are
        /// stored, and the selected row is shown from its own table or, when that table is empty,
        /// from the default profile. The selected id is then recorded and both panels refreshed.
        /// </summary>
        private void CompleteAttachFilesFlow()
        {
            FillImportFilesGrid();

            List<object> arrSelKeyValue = GrdAttachments.GetSelectedFieldValues("FILEQUEUEID");
            if (arrSelKeyValue.Count > 0)
            {
                string strSelKeyValue = arrSelKeyValue[0].ToString();

                if (ViewState["SelectedFileQueueID"].ToString() != "")
                {
                    using (System.Data.DataTable dtCommon = (((System.Data.DataSet)ViewState["DSFiles"]).Tables[ViewState["SelectedFileQueueID"].ToString()]))
                    {
                        if (dtCommon != null)
                        {
                            if (dtCommon.Rows[0]["ISEXTERNAL"].ToString() == "True")
                            {
                                DataTable dtext = GetFileProfilePropertiesExternal(ViewState["SelectedFileQueueID"].ToString());
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnFillInherited = true;
                                    objProfile.blnShowDynProp = true;
                                    objProfile.blndynamicfilename = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dtCommon, ref dtext), true);
                                }

                                if (dtext != null)
                                    dtext.Dispose();
                            }
                            else
                            {
                                using (ClsProfile objProfile = new ClsProfile())
                                {
                                    objProfile.blnFillInherited = true;
                                    objProfile.blndynamicfilename = true;
                                    objProfile.blnShowDynProp = true;
                                    SetFileProfileProperties(ViewState["SelectedFileQueueID"].ToString(), objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dtCommon), true);
                                }
                            }

                            if (((System.Data.DataSet)ViewState["DSFiles"]).Tables[strSelKeyValue].Rows.Count > 0)
                            { ShowFileProfileProperties(strSelKeyValue); }
                            else
                            { ShowProfileProperties(ViewState["DefaultProfileID"].ToString()); }
                        }
                    }
                }
                ViewState["SelectedFileQueueID"] = strSelKeyValue;

                TxtFilesAttached.Value = "";
                UPFiles.Update();
                UPProperties.Update();
            }
        }

        /// <summary>
        /// Clears all duplicate-flow state, including the session's dragged list and the
        /// attached-files hidden field.
        /// </summary>
        private void ClearPendingDuplicateFile()
        {
            ClearCurrentPendingDuplicateFile();
            ClearDuplicateFileDetails();

            ViewState.Remove("PendingDuplicateRemainingFiles");
            ViewState.Remove("PendingDuplicateIsDragFile");

            Session["DRAGFILE"] = null;
            TxtFilesAttached.Value = "";
        }

        private void ClearDuplicateFileDetails()
        {
            ViewState.Remove("DuplicateFileName");
            ViewState.Remove("DuplicateFilePath");
            ViewState.Remove("DuplicateFileSavedOn");
            ViewState.Remove("DuplicateFileSavedBy");
            ViewState.Remove("DuplicateFileDeleted");
        }

        private void ClearCurrentPendingDuplicateFile()
        {
            ViewState.Remove("PendingDuplicateFileName");
            ViewState.Remove("PendingDuplicateFilePath");
            ViewState.Remove("PendingDuplicateFileQueueID");
        }

        /// <summary>
        /// Stages one file: adds its IMPORTFILES row with the default section, today's date, the
        /// current FolderID and HASRIGHTS true, then gives it a profile. In the first mode with no
        /// profile in the box the default is used; otherwise the box's value, falling back to the
        /// default. The profile's rows become a table named by the queue id, plus a _Ext table when
        /// external, and mapped notes, description and locations fill the row.
        /// </summary>
        private void AddFileToGrid(string FileName, string FilePath, string tempfilename)
        {
            DataSet ds = new DataSet();
            try
            {
                // The first file starts a new DataSet with an empty IMPORTFILES table.
                if (ViewState["DSFiles"] == null)
                {
                    ds.Tables.Add(GetImportFilesBlankTable());
                }
                else
                {
                    ds = (System.Data.DataSet)ViewState["DSFiles"];
                }

                String strdefSectionId;
                using (ClsSection objSection = new ClsSection())
                {
                    // The default section comes from the section DataSet stored at first load.
                    strdefSectionId = objSection.GetDefaultSectionID((System.Data.DataSet)ViewState["DSSection"]);
                }

                System.Data.DataRow nRow = ds.Tables["IMPORTFILES"].NewRow();
                nRow["FILENAME"] = FileName;
                nRow["FILEPATH"] = FilePath;
                nRow["FILEQUEUEID"] = tempfilename;

                nRow["FILESECTION"] = strdefSectionId;
                // FILESIZE starts as "0"; ImportFileToDB sends the size it reads from the file
                // itself.
                nRow["FILESIZE"] = "0";
                nRow["CREATEDDATE"] = System.DateTime.Today;
                nRow["NOTES"] = System.DBNull.Value;
                nRow["FLAGID"] = System.DBNull.Value;
                nRow["WFID"] = System.DBNull.Value;
                // ORG_FILENAME keeps the uploaded name, so ImportFileToDB can put the extension
                // back if the user drops it from FILENAME.
                nRow["ORG_FILENAME"] = FileName;
                nRow["FOLDERID"] = FolderID;
                nRow["HASRIGHTS"] = true;

                ds.Tables["IMPORTFILES"].Rows.Add(nRow);

                // The property table is only built when the queue id has none yet.
                if (ds.Tables[tempfilename] == null)
                {
                    // A profile is looked up when there is a default, the second mode is on or a
                    // profile is chosen; with none of these the file stays without a table.
                    if (ViewState["DefaultProfileID"].ToString() != "" || RdgFilingMode.SelectedIndex != 0 || DDLProfiles.Value != null)
                    {
                        string Profileid = "";
                        if (RdgFilingMode.SelectedIndex == 0 && DDLProfiles.Value == null)   // the profile picked, which the panel shows, else the folder's
                        {
                            Profileid = ViewState["DefaultProfileID"].ToString();
                        }
                        else
                        {
                            if (DDLProfiles.Value == null)
                            {
                                if (ViewState["DefaultProfileID"] == null)
                                    Profileid = "";
                                else
                                    Profileid = ViewState["DefaultProfileID"].ToString();
                            }
                            else
                            {
                                Profileid = DDLProfiles.Value.ToString();
                            }
                        }

                        if (Profileid != "")
                        {

                            using (ClsProfile objProfile = new ClsProfile())
                            {
                                objProfile.blnShowDynProp = true;
                                objProfile.blnFillInherited = true;
                                objProfile.blndynamicfilename = true;
                                System.Data.DataTable[] dt = objProfile.GetProfilePropertiesDBValues(Profileid, FolderID, true);
                                System.Data.DataTable dtProp = dt[0];
                                dtProp.TableName = tempfilename;
                                ds.Tables.Add(dtProp);

                                if (dt[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                                {
                                    DataTable dtNT = dt[2].Copy();
                                    dtNT.TableName = tempfilename + "_Ext";
                                    ds.Tables.Add(dtNT);
                                }

                                // Mapping here fills notes, description and locations; FILENAME
                                // keeps the uploaded name.
                                if ((dt[dt.Length - 1].TableName == "dtProfPropMap")
                                    && (dt[dt.Length - 1].Rows.Count > 0)
                                    && (ds.Tables["IMPORTFILES"].Select("FILEQUEUEID='" + tempfilename + "'").Length > 0))
                                {

                                    nRow["NOTES"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], Profileid, dtProp, false, FileName);
                                    nRow["FILEDESCRIPTION"] = objProfile.SetMappedFileDescNotes(dt[dt.Length - 1], Profileid, dtProp, true, FileName);

                                    #region MapBasLoc

                                    string[] loc = objProfile.SetMappedBasLoc(dt[dt.Length - 1], Profileid, dtProp).Split('>');
                                    nRow["BASLOCID"] = loc[0];
                                    nRow["BASLOCNM"] = loc[1];
                                    nRow["DYNLOC"] = objProfile.SetMappedDynLoc(dt[dt.Length - 1], Profileid, dtProp, FileName);
                                    if (nRow["BASLOCID"].ToString() != "FALSE" && nRow["DYNLOC"].ToString() != "FALSE")
                                    {
                                        nRow["FOLDERID"] = "";
                                    }
                                    #endregion

                                    ds.Tables["IMPORTFILES"].AcceptChanges();

                                }
                            }
                        }
                    }
                }

                // Stored before the default selection and button changes, so the code that follows
                // reads the new row.
                ViewState["DSFiles"] = ds;
                SelectDefaultFileQueueID();
                BtnImport.Enabled = true;
                BtnImport.ClientEnabled = true;
                btnApplytoAll.Enabled = true;
                UPProperties.Update();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
            finally
            {
                ds.Dispose();
            }
        }

        /// <summary>
        /// Saves each upload under ~/Upload with the name Common.UploadName gives it and schedules
        /// its removal through UploadingUtils with a delay argument of 60. The callback data
        /// "original name|saved path|new Guid♠" goes back to the browser; the Guid becomes the
        /// file's FILEQUEUEID and its property table's name.
        /// </summary>
        protected void UploadControl_FileUploadComplete(object sender, FileUploadCompleteEventArgs e)
        {
            try
            {
                string millisecond = Common.UploadName(e.UploadedFile.FileName);
                string fullPath = Server.MapPath("~/Upload/" + millisecond);//upload file path
                e.UploadedFile.SaveAs(fullPath);//save the uploaded file to get file path.

                UploadingUtils.RemoveFileWithDelay(millisecond, fullPath, 60);
                e.CallbackData = e.UploadedFile.FileName + "|" + fullPath + "|" + Guid.NewGuid().ToString() + "♠";

            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// Writes every staged file to the database. In the first mode the folder's security row is
        /// read once; in the second, IMPORTFILES is replaced by the table CheckRights_all returns.
        /// Each file is checked for rights, has its extension restored, gets a folder built from
        /// its mapped locations when needed, and is then saved with NEWFILE or, on a name clash
        /// outside external mode, listed as a duplicate. Failures are listed per file and the loop
        /// continues, except in EDITDOC mode.
        /// </summary>
        private void ImportFileToDB(bool IsExternal)
        {
            DBOperation.clsSQLDBOperation objSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {
                // Nothing to import without staged files.
                if (((System.Data.DataSet)ViewState["DSFiles"]) == null)
                    return;

                objSQLDBOperation.OpenConnection();

                System.Data.DataTable Dtt_DuplicateFolderResult = new System.Data.DataTable();
                System.Data.DataTable Dtt_FailedResult = new System.Data.DataTable();
                System.Data.DataTable Dtt_IMPORTFILES = new System.Data.DataTable();

                System.Data.DataTable dtSecure = new DataTable();
                if (RdgFilingMode.SelectedIndex == 0)
                {
                    dtSecure = objSQLDBOperation.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (FolderID ?? "").Replace("'", "''") + "'");
                }

                else
                {
                    using (ClsProfile objProfile = new ClsProfile())
                    {
                        System.Data.DataTable dt = objProfile.CheckRights_all(((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"]);
                        System.Data.DataSet ds = (System.Data.DataSet)ViewState["DSFiles"];
                        ds.Tables.Remove("IMPORTFILES");
                        ds.AcceptChanges();
                        ds.Tables.Add(dt);
                        ds.AcceptChanges();
                        ViewState["DSFiles"] = ds;
                        dt.Dispose();
                        ds.Dispose();
                    }
                }
                Dtt_DuplicateFolderResult = DuplicateFileFolderTable();
                Dtt_FailedResult = AssignTable();
                // Read after the replacement above, so the loop sees the table CheckRights_all
                // returned.
                Dtt_IMPORTFILES = (((System.Data.DataSet)ViewState["DSFiles"]).Tables["IMPORTFILES"]);

                foreach (DataRow DR in Dtt_IMPORTFILES.Rows)
                {
                    try
                    {
                        ArrayList ARRPARAMNAME = new ArrayList();
                        ArrayList ARRPARAMDIRECTION = new ArrayList();
                        ArrayList ARRPARAMVALS = new ArrayList();
                        ArrayList ARRPARAMTYPE = new ArrayList();
                        ArrayList ARRPARAMSIZE = new ArrayList();

                        // Files without rights are listed as failed and skipped.
                        if (!Convert.ToBoolean(DR["HASRIGHTS"]))
                        {
                            addtofailedlist(Dtt_FailedResult, DR, "You do not have sufficient privileges to perform the requested operation.");
                            continue;
                        }

                        // Puts the original extension back when the edited name lacks it, compared
                        // case-insensitively: "Report" with "Report.pdf" gives "Report.pdf", and
                        // "Report.txt" gives "Report.txt.pdf".
                        if (Path.GetExtension(DR["FILENAME"].ToString()).ToUpper(Common.getculture()) != System.IO.Path.GetExtension(DR["ORG_FILENAME"].ToString()).ToUpper(Common.getculture()))
                        {
                            DR["FILENAME"] = DR["FILENAME"]?.ToString() + System.IO.Path.GetExtension(DR["ORG_FILENAME"].ToString());
                        }

                        // Only files whose FOLDERID was cleared by mapping get a folder built;
                        // others keep the folder they were staged with.
                        if (RdgFilingMode.SelectedIndex == 1 && DR["FOLDERID"].ToString() == "")
                        {
                            string strFilePath = "";
                            // When BASLOCID does not resolve (the lookup contains FALSE), the path
                            // is the base location name plus the dynamic part, or "" without one;
                            // otherwise the resolved base id is sent separately and the path is
                            // just the dynamic part, "" when that is "FALSE".
                            string[] str = Common.GetAbsolutePath(Path.GetFileName(DR["BASLOCID"].ToString()), "N").Split('>');
                            bool blnBasLocID = true;
                            if (str[0].Contains("FALSE"))
                            {
                                blnBasLocID = false;
                                if (DR["DYNLOC"].ToString() != "")
                                {
                                    strFilePath = DR["BASLOCNM"].ToString() + "\\" + DR["DYNLOC"].ToString();
                                }

                            }
                            else
                            {
                                blnBasLocID = true;
                                if (DR["DYNLOC"].ToString() == "FALSE")
                                    strFilePath = "";
                                else
                                    strFilePath = DR["DYNLOC"].ToString();
                            }

                            #region SP CreateFolderPath
                            ArrayList ARRFOLDERNAME = new ArrayList();
                            ArrayList ARRFOLDERVALS = new ArrayList();
                            ArrayList ARRFOLDERSIZE = new ArrayList();
                            ArrayList ARRFOLDERTYPE = new ArrayList();
                            ArrayList ARRFOLDERDIRECTION = new ArrayList();

                            // The file's property rows supply the property ids and values sent
                            // with the path.
                            System.Data.DataTable dt = GetFileProfileProperties(DR["FILEQUEUEID"].ToString());

                            // Direction values 1 and 2 match ParameterDirection's Input and
                            // Output; FOLDERIDPATH is the output carrying the folder id.
                            ARRFOLDERNAME.Add("FOLDERPATH");
                            ARRFOLDERVALS.Add(strFilePath + @"\");
                            ARRFOLDERDIRECTION.Add(1);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRFOLDERSIZE.Add(255);

                            // A resolved base location is sent as FOLDERID with a trailing
                            // backslash; otherwise NULL is sent.
                            if (blnBasLocID)
                            {
                                ARRFOLDERNAME.Add("FOLDERID");
                                ARRFOLDERVALS.Add(Path.GetFileName(DR["BASLOCID"].ToString()) + @"\");
                                ARRFOLDERDIRECTION.Add(1);
                                ARRFOLDERTYPE.Add(System.Data.SqlDbType.VarChar);
                                ARRFOLDERSIZE.Add(10);
                            }
                            else
                            {
                                ARRFOLDERNAME.Add("FOLDERID");
                                ARRFOLDERVALS.Add(null);
                                ARRFOLDERDIRECTION.Add(1);
                                ARRFOLDERTYPE.Add(System.Data.SqlDbType.VarChar);
                                ARRFOLDERSIZE.Add(10);
                            }

                            ARRFOLDERNAME.Add("UID");
                            ARRFOLDERVALS.Add(clsAppSetting.ApplicationSetting.UserID);
                            ARRFOLDERDIRECTION.Add(1);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.Char);
                            ARRFOLDERSIZE.Add(6);

                            ARRFOLDERNAME.Add("FOLDERIDPATH");
                            ARRFOLDERVALS.Add(null);
                            ARRFOLDERDIRECTION.Add(2);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.Char);
                            ARRFOLDERSIZE.Add(10);

                            // Property ids sent are those of non-live rows and of live rows marked
                            // master, each followed by a comma: rows P1 (not live), P2 (live, not
                            // master) and P3 (live, master) give "P1,P3,".
                            ARRFOLDERNAME.Add("PROPROPERTYIDS");

                            if (dt.Rows.Count > 0)
                            {
                                string propIds = string.Empty;
                                foreach (DataRow drProp in dt.Rows)
                                {
                                    if (drProp["ISLIVE"].ToString() == "False")
                                    {
                                        propIds += drProp["PROPERTYID"].ToString() + ",";
                                    }
                                    else if (drProp["ISLIVE"].ToString() == "True" && drProp["ISMASTER"].ToString() == "True")
                                    {
                                        propIds += drProp["PROPERTYID"].ToString() + ",";
                                    }
                                }
                                ARRFOLDERVALS.Add(propIds);
                                ARRFOLDERSIZE.Add(propIds.Length);

                            }
                            else
                            {
                                ARRFOLDERVALS.Add(DBNull.Value);
                                ARRFOLDERSIZE.Add(10);
                            }

                            ARRFOLDERDIRECTION.Add(1);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRFOLDERNAME.Add("PROPROPERTYVALS"); ARRFOLDERDIRECTION.Add(1);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.NVarChar);


                            // Values for the same rows, each followed by ♠. UserGroup values
                            // become ids: external rows look up a user by full name, then a group
                            // by name, and others the profile's own list; no match leaves an empty
                            // slot. When every slot is empty, e.g. "♠♠" for two rows, which equals
                            // valcheckers, NULL is sent.
                            if (dt.Rows.Count > 0)
                            {
                                string propVal = string.Empty;
                                string valcheckers = string.Empty;
                                foreach (DataRow drProp in dt.Rows)
                                {
                                    if (drProp["ISLIVE"].ToString() == "False")
                                    {
                                        if (drProp["DATATYPE"].ToString().ToUpper() == "USERGROUP" && drProp["PROPERTYVALUE"].ToString() != "")
                                        {
                                            if (drProp["ISEXTERNAL"].ToString() == "True")
                                            {
                                                string val = objSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                if (val == "-1" || val == "")
                                                {
                                                    val = objSQLDBOperation.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                }
                                                if (val != "-1" && val != "")
                                                {
                                                    propVal += val + "♠";
                                                }
                                                else
                                                {
                                                    propVal += "♠";
                                                }
                                            }
                                            else
                                            {
                                                using (ClsProfile objProfile = new ClsProfile())
                                                {
                                                    using (System.Data.DataTable dtUserGroup = objProfile.getUserGroupProps(drProp["DYNAMIC_TAGS"].ToString()))
                                                    {
                                                        DataRow[] dr = dtUserGroup.Select("NAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (dr.Count() > 0)
                                                            propVal += dr[0]["ID"].ToString() + "♠";
                                                        else
                                                            propVal += "♠";
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            propVal += drProp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                        }
                                        valcheckers += "♠";
                                    }
                                    else if (drProp["ISLIVE"].ToString() == "True" && drProp["ISMASTER"].ToString() == "True")
                                    {
                                        if (drProp["DATATYPE"].ToString().ToUpper() == "USERGROUP" && drProp["PROPERTYVALUE"].ToString() != "")
                                        {
                                            if (drProp["ISEXTERNAL"].ToString() == "True")
                                            {
                                                string val = objSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                if (val == "-1" || val == "")
                                                {
                                                    val = objSQLDBOperation.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                }
                                                if (val != "-1" && val != "")
                                                {
                                                    propVal += val + "♠";
                                                }
                                                else
                                                {
                                                    propVal += "♠";
                                                }
                                            }
                                            else
                                            {
                                                using (ClsProfile objProfile = new ClsProfile())
                                                {
                                                    using (System.Data.DataTable dtUserGroup = objProfile.getUserGroupProps(drProp["DYNAMIC_TAGS"].ToString()))
                                                    {
                                                        DataRow[] dr = dtUserGroup.Select("NAME='" + drProp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (dr.Count() > 0)
                                                            propVal += dr[0]["ID"].ToString() + "♠";
                                                        else
                                                            propVal += "♠";
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            propVal += drProp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                        }
                                        valcheckers += "♠";
                                    }
                                }

                                if (valcheckers == propVal)
                                {
                                    ARRFOLDERVALS.Add(DBNull.Value);
                                    ARRFOLDERSIZE.Add(1000);
                                }
                                else
                                {
                                    ARRFOLDERVALS.Add(propVal);
                                    ARRFOLDERSIZE.Add(propVal.Length);
                                }
                            }
                            else
                            {
                                ARRFOLDERVALS.Add(DBNull.Value);
                                ARRFOLDERSIZE.Add(1000);
                            }

                            ARRFOLDERNAME.Add("PROFID");
                            // The profile id comes from the file's own table.
                            ARRFOLDERVALS.Add(((System.Data.DataSet)ViewState["DSFiles"]).Tables[DR["FILEQUEUEID"].ToString()].Rows[0]["PROFILEID"].ToString());
                            ARRFOLDERDIRECTION.Add(1);
                            ARRFOLDERTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRFOLDERSIZE.Add(6);

                            ArrayList folderpath = new ArrayList();
                            // Creates or finds the folder path; the first output value is the
                            // folder id.
                            objSQLDBOperation.storeProcedureNonQuery("CREATEFOLDERPATH", ARRFOLDERNAME, ARRFOLDERVALS, ARRFOLDERDIRECTION, ref folderpath, ARRFOLDERTYPE, ARRFOLDERSIZE);

                            // FolderID now names the new folder, so the security lookup and
                            // NEWFILE below use it.
                            string strfolderid = folderpath[0].ToString();
                            DR["FOLDERID"] = strfolderid;
                            FolderID = strfolderid;

                            // Every staged file with the same base id, base name and dynamic
                            // location takes this folder, so the path is built once for all of
                            // them.
                            foreach (DataRow drn in Dtt_IMPORTFILES.AsEnumerable().Where(n => n["BASLOCID"].ToString() == DR["BASLOCID"].ToString() && n["BASLOCNM"].ToString() == DR["BASLOCNM"].ToString() && n["DYNLOC"].ToString() == DR["DYNLOC"].ToString()))
                            {
                                drn["FOLDERID"] = strfolderid;
                            }

                            Dtt_IMPORTFILES.AcceptChanges();
                            #endregion
                        }

                        // dtSecure caches the security rows of each folder met in the second mode,
                        // one database read per new folder.
                        if (RdgFilingMode.SelectedIndex == 1)
                        {
                            // The first folder met fills dtSecure; later folders are added only
                            // when missing.
                            if (dtSecure.Rows.Count == 0)
                            {
                                dtSecure = objSQLDBOperation.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (FolderID ?? "").Replace("'", "''") + "'");
                            }
                            else if ((from l in dtSecure.Select("FOLDERID='" + FolderID + "'") select l).Count() == 0)
                            {
                                DataTable dt = objSQLDBOperation.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (FolderID ?? "").Replace("'", "''") + "'");
                                if (dt.Rows.Count > 0)
                                {
                                    DataRow drSecure = dtSecure.NewRow();
                                    drSecure["FOLDERID"] = dt.Rows[0]["FOLDERID"].ToString();
                                    drSecure["SECURITYID"] = dt.Rows[0]["SECURITYID"].ToString();
                                    drSecure["AUDITID"] = dt.Rows[0]["AUDITID"].ToString();
                                    drSecure["PROFILEID"] = dt.Rows[0]["PROFILEID"].ToString();
                                    drSecure["AUDITINHERIT"] = dt.Rows[0]["AUDITINHERIT"].ToString();
                                    dtSecure.Rows.Add(drSecure);
                                    dtSecure.AcceptChanges();
                                }
                            }
                        }

                        // "-1" from ISDUPLICATEBYNAME means no file of this name exists in the
                        // target folder.
                        string strDuplicateFileId = Convert.ToString(objSQLDBOperation.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + DR["FILENAME"].ToString().Replace("'", "''") + "','" + (FolderID ?? "").Replace("'", "''") + "',0 )"));
                        // New names, and every name in external mode, are saved; other name
                        // clashes go to the duplicate list.
                        if (strDuplicateFileId == "-1" || IsExternal)
                        {
                            // The security row of the target folder; in the first mode it was read
                            // before the loop.
                            DataRow[] drSec = dtSecure.Select("FOLDERID='" + FolderID + "'");

                            #region import without version

                            ARRPARAMNAME.Add("OPERATION");
                            ARRPARAMVALS.Add("IMPORT");
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("FILE_STATUS");
                            // External mode sends KEEPBOTH for a new name and NEWVERSION for a
                            // clash; other imports send NEWFILE.
                            if (IsExternal)
                            {
                                if (strDuplicateFileId == "-1")
                                {
                                    ARRPARAMVALS.Add("KEEPBOTH");
                                }
                                else
                                {
                                    ARRPARAMVALS.Add("NEWVERSION");
                                }
                            }
                            else
                            {
                                ARRPARAMVALS.Add("NEWFILE");
                            }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("SRCFLID");
                            ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRPARAMSIZE.Add(15);

                            ARRPARAMNAME.Add("FID");
                            ARRPARAMVALS.Add(FolderID);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("FNAME");
                            ARRPARAMVALS.Add(DR["FILENAME"]);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(255);

                            ARRPARAMNAME.Add("FDESC");
                            ARRPARAMVALS.Add(DR["FILEDESCRIPTION"].ToString());
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(DR["FILEDESCRIPTION"].ToString().Length);

                            ARRPARAMNAME.Add("UID");
                            ARRPARAMVALS.Add(clsAppSetting.ApplicationSetting.UserID);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(6);

                            // External imports record the importing user's name in the version
                            // note; others a fixed resource text.
                            ARRPARAMNAME.Add("VERNOTE");
                            if (IsExternal)
                            {
                                ARRPARAMVALS.Add(string.Format(Resource.ExtVerNote, clsAppSetting.ApplicationSetting.UserName));
                            }
                            else
                            {
                                ARRPARAMVALS.Add(Resource.Original_file);
                            }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(255);

                            // build and save thumbnail in database
                            ARRPARAMNAME.Add("THUMBNAIL");
                            // A thumbnail is only made when the viewer can open the extension; it
                            // is 170 by 220 and also returns the page count by reference. Without
                            // one, NULL is sent with size 0.
                            double imglength = 0;
                            System.Nullable<int> PAGECOUNT = 0;
                            if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(DR["FILENAME"].ToString())))
                            {
                                byte[] Image_Array = Common.CreateThumbnailNew(DR["FILEPATH"].ToString(), 170, 220, ref PAGECOUNT, 1);
                                if (Image_Array != null)
                                {
                                    ARRPARAMVALS.Add(Image_Array);
                                    imglength = Image_Array.Length;
                                }
                                else
                                {
                                    ARRPARAMVALS.Add(Convert.DBNull);
                                    imglength = 0;
                                }
                            }
                            else
                            {
                                ARRPARAMVALS.Add(Convert.DBNull);
                                imglength = 0;
                            }

                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarBinary);
                            ARRPARAMSIZE.Add(imglength);

                            ARRPARAMNAME.Add("NOTES");
                            ARRPARAMVALS.Add(DR["NOTES"].ToString()); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(DR["NOTES"].ToString().Length);

                            ARRPARAMNAME.Add("LINKTO");
                            ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            // PAGECOUNT starts at 0 and is only null if the thumbnail call sets it
                            // so; null goes as NULL.
                            ARRPARAMNAME.Add("PAGECOUNT");
                            if (!PAGECOUNT.HasValue)
                            { ARRPARAMVALS.Add(System.DBNull.Value); }
                            else { ARRPARAMVALS.Add(PAGECOUNT); }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Int);
                            ARRPARAMSIZE.Add(4);

                            // PDF gets OCR.Import, TIF and TIFF get OCR.NotdoOCRImport, and any
                            // other extension OCR.OtherThanPDF, comparing upper-cased in
                            // Common.getculture().
                            ARRPARAMNAME.Add("OCRFLAG");
                            if (Path.GetExtension(DR["FILENAME"].ToString()).ToUpper(Common.getculture()) == ".PDF")
                            { ARRPARAMVALS.Add(OCR.Import); }
                            else if ((Path.GetExtension(DR["FILENAME"].ToString()).ToUpper(Common.getculture()) == ".TIF") ||
                                (Path.GetExtension(DR["FILENAME"].ToString()).ToUpper(Common.getculture()) == ".TIFF"))
                            { ARRPARAMVALS.Add(OCR.NotdoOCRImport); }
                            else { ARRPARAMVALS.Add(OCR.OtherThanPDF); }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.SmallInt);
                            ARRPARAMSIZE.Add(2);

                            ARRPARAMNAME.Add("SECTIONID");
                            ARRPARAMVALS.Add(DR["FILESECTION"].ToString());
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);


                            ARRPARAMNAME.Add("SEID");
                            ARRPARAMVALS.Add(drSec[0]["SECURITYID"].ToString()); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("ATID");
                            // The audit id is the folder's when AUDITINHERIT is true, else a fixed
                            // id.
                            if (Convert.ToBoolean(drSec[0]["AUDITINHERIT"]))
                            {
                                ARRPARAMVALS.Add(drSec[0]["AUDITID"].ToString());
                            }
                            else
                            {
                                ARRPARAMVALS.Add("AT00000001");
                            }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("USERPROFILEDECISION");
                            ARRPARAMVALS.Add("1"); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            System.Data.DataTable dt = GetFileProfileProperties(DR["FILEQUEUEID"].ToString()) ?? new System.Data.DataTable();   // none: no profile where the file goes

                            // A file without a property table sends NULL profile, ids and values.
                            ARRPARAMNAME.Add("PROFILEID");
                            ARRPARAMVALS.Add(dt.Rows.Count > 0 ? (object)dt.Rows[0]["PROFILEID"].ToString() : DBNull.Value);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(6);

                            ARRPARAMNAME.Add("PROPERTYIDS");
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar);
                            ARRPARAMSIZE.Add(1000);
                            if (dt.Rows.Count > 0)
                            {
                                string propIds = string.Empty;
                                foreach (DataRow drp in dt.Rows)
                                {
                                    if (drp["ISLIVE"].ToString() == "False")
                                    {
                                        propIds += drp["PROPERTYID"].ToString() + ",";
                                    }
                                    else if (drp["ISLIVE"].ToString() == "True" && drp["ISMASTER"].ToString() == "True")
                                    {
                                        propIds += drp["PROPERTYID"].ToString() + ",";
                                    }
                                }
                                ARRPARAMVALS.Add(propIds);
                            }
                            else
                            {
                                ARRPARAMVALS.Add(DBNull.Value);
                            }

                            ARRPARAMNAME.Add("PROPERTYVALS");
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar); if (dt.Rows.Count > 0)
                            {
                                string propVal = string.Empty;
                                string valcheckers = string.Empty;
                                foreach (DataRow drp in dt.Rows)
                                {

                                    if (drp["ISLIVE"].ToString() == "False")
                                    {
                                        if (drp["DATATYPE"].ToString().ToUpper() == "USERGROUP" && drp["PROPERTYVALUE"].ToString() != "")
                                        {
                                            if (drp["ISEXTERNAL"].ToString() == "True")
                                            {
                                                string val = objSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                if (val == "-1" || val == "")
                                                {
                                                    val = objSQLDBOperation.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                }
                                                if (val != "-1" && val != "")
                                                {
                                                    propVal += val + "♠";
                                                }
                                                else
                                                {
                                                    propVal += "♠";
                                                }
                                            }
                                            else
                                            {
                                                using (ClsProfile objProfile = new ClsProfile())
                                                {
                                                    using (System.Data.DataTable dtUserGroup = objProfile.getUserGroupProps(drp["DYNAMIC_TAGS"].ToString()))
                                                    {
                                                        DataRow[] dr = dtUserGroup.Select("NAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (dr.Count() > 0)
                                                            propVal += dr[0]["ID"].ToString() + "♠";
                                                        else
                                                            propVal += "♠";
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            propVal += drp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                        }
                                        valcheckers += "♠";
                                    }
                                    else if (drp["ISLIVE"].ToString() == "True" && drp["ISMASTER"].ToString() == "True")
                                    {
                                        if (drp["DATATYPE"].ToString().ToUpper() == "USERGROUP" && drp["PROPERTYVALUE"].ToString() != "")
                                        {
                                            if (drp["ISEXTERNAL"].ToString() == "True")
                                            {
                                                string val = objSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                if (val == "-1" || val == "")
                                                {
                                                    val = objSQLDBOperation.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").ToString();
                                                }
                                                if (val != "-1" && val != "")
                                                {
                                                    propVal += val + "♠";
                                                }
                                                else
                                                {
                                                    propVal += "♠";
                                                }
                                            }
                                            else
                                            {
                                                using (ClsProfile objProfile = new ClsProfile())
                                                {
                                                    using (System.Data.DataTable dtUserGroup = objProfile.getUserGroupProps(drp["DYNAMIC_TAGS"].ToString()))
                                                    {
                                                        DataRow[] dr = dtUserGroup.Select("NAME='" + drp["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (dr.Count() > 0)
                                                            propVal += dr[0]["ID"].ToString() + "♠";
                                                        else
                                                            propVal += "♠";
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            propVal += drp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                        }
                                        valcheckers += "♠";
                                    }
                                }

                                if (valcheckers == propVal)
                                {
                                    ARRPARAMVALS.Add(DBNull.Value);
                                    ARRPARAMSIZE.Add(1000);
                                }
                                else
                                {
                                    ARRPARAMVALS.Add(propVal);
                                    ARRPARAMSIZE.Add(propVal.Length);
                                }
                            }
                            else
                            {
                                ARRPARAMVALS.Add(DBNull.Value);
                                ARRPARAMSIZE.Add(1000);
                            }

                            ARRPARAMNAME.Add("CREATEDDATE");
                            ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.DateTime);
                            ARRPARAMSIZE.Add(8);

                            ARRPARAMNAME.Add("MODIFIEDDATE");
                            ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.DateTime);
                            ARRPARAMSIZE.Add(8);

                            ARRPARAMNAME.Add("ACCESSEDDATE");
                            ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.DateTime);
                            ARRPARAMSIZE.Add(8);

                            // FILEID is input and output (direction 3,
                            // ParameterDirection.InputOutput): NULL for a new file, the existing
                            // file's id for a new version.
                            ARRPARAMNAME.Add("FILEID");
                            if (strDuplicateFileId == "-1")
                            {
                                ARRPARAMVALS.Add(DBNull.Value);
                            }
                            else
                            {
                                ARRPARAMVALS.Add(strDuplicateFileId);
                            }
                            ARRPARAMDIRECTION.Add(3);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);


                            // The whole staged file is read into memory and sent as DOCUMENT; its
                            // length is also sent as FSIZE, 0 when nothing was read.
                            byte[] documentimg = null;
                            documentimg = Common.GetBytesFromFile(DR["FILEPATH"].ToString());
                            ARRPARAMNAME.Add("DOCUMENT");
                            ARRPARAMVALS.Add(documentimg);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarBinary);

                            long fsizne = 0;
                            if (documentimg != null)
                            {
                                fsizne = documentimg.Length;
                            }
                            else
                            {
                                fsizne = 0;
                            }

                            ARRPARAMSIZE.Add(fsizne);
                            ARRPARAMNAME.Add("FSIZE");
                            ARRPARAMVALS.Add(fsizne);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Float);
                            ARRPARAMSIZE.Add(8);

                            ARRPARAMNAME.Add("DOCUMENTTYPE");
                            ARRPARAMVALS.Add("0");
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(1);

                            ARRPARAMNAME.Add("BASEDATE"); ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.DateTime);
                            ARRPARAMSIZE.Add(8);

                            ARRPARAMNAME.Add("DISPOSITIONDATE"); ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.DateTime);
                            ARRPARAMSIZE.Add(8);

                            ARRPARAMNAME.Add("SERIESID"); ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char); ARRPARAMSIZE.Add(10);

                            ARRPARAMNAME.Add("CUSTFIELDIDS"); ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar); ARRPARAMSIZE.Add(1000);

                            ARRPARAMNAME.Add("CUSTFIElDVALUES"); ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(1000);

                            ARRPARAMNAME.Add("HOLDTYPE"); ARRPARAMVALS.Add(DBNull.Value); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.VarChar); ARRPARAMSIZE.Add(0);

                            ARRPARAMNAME.Add("HOLDREASON"); ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.NVarChar);
                            ARRPARAMSIZE.Add(0);

                            ARRPARAMNAME.Add("VOLUME"); ARRPARAMVALS.Add(DBNull.Value);
                            ARRPARAMDIRECTION.Add(1); ARRPARAMTYPE.Add(System.Data.SqlDbType.Float);
                            ARRPARAMSIZE.Add(0);

                            // FLAGID comes from the flag box: the blank entry carries -1, and a
                            // file never given a flag carries NULL.
                            ARRPARAMNAME.Add("FLAGID"); ARRPARAMVALS.Add(DR["FLAGID"]); ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Int); ARRPARAMSIZE.Add(4);

                            // An empty workflow is sent as NULL.
                            ARRPARAMNAME.Add("WFID");
                            if (DR["WFID"].ToString() == "" || DR["WFID"].ToString() == null)
                            { ARRPARAMVALS.Add(DBNull.Value); }
                            else
                            { ARRPARAMVALS.Add(DR["WFID"].ToString()); }
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Char);
                            ARRPARAMSIZE.Add(10);

                            // Mail files hash their message id, other files hash their bytes with
                            // the same GetHash call CheckDuplicateFile uses.
                            ARRPARAMNAME.Add("HASHCODEB");

                            String ext = System.IO.Path.GetExtension(DR["FILENAME"].ToString().ToUpper());

                            byte[] Hash;

                            if (ext == ".MSG" || ext == ".EML")
                            {
                                string id = Common.GetMsgId(documentimg, ext);

                                Hash = GalbeRio.ModMain.GetHash(ref id);
                            }
                            else
                            {
                                Hash = GalbeRio.ModMain.GetHash(ref documentimg);
                            }


                            ARRPARAMVALS.Add(Hash);
                            ARRPARAMDIRECTION.Add(1);
                            ARRPARAMTYPE.Add(System.Data.SqlDbType.Binary);
                            ARRPARAMSIZE.Add(8);

                            #region SP File
                            ArrayList dslkpData = new ArrayList();
                            // Saves the file; the first value returned and the file name are kept
                            // in the session as the last saved file.
                            objSQLDBOperation.storeProcedureNonQuery("NEWFILE", ARRPARAMNAME, ARRPARAMVALS, ARRPARAMDIRECTION, ref dslkpData, ARRPARAMTYPE, ARRPARAMSIZE);

                            Session["LASTMAXFILEID"] = dslkpData[0].ToString();
                            Session["LASTMAXFILENAME"] = DR["FILENAME"].ToString();

                            ARRPARAMNAME.Clear();
                            ARRPARAMVALS.Clear();
                            ARRPARAMDIRECTION.Clear();
                            dslkpData.Clear();
                            ARRPARAMTYPE.Clear();
                            ARRPARAMSIZE.Clear();
                            #endregion

                            #region Delete Source File
                            // The staged copy is deleted once saved, so it exists only while the
                            // file waits.
                            if (System.IO.File.Exists(DR["FILEPATH"].ToString()))
                            {
                                File.Delete(DR["FILEPATH"].ToString());
                            }
                            #endregion

                            if (dt != null)
                                dt.Dispose();
                            #endregion
                        }
                        else
                        {
                            // For a name clash the existing file's size, date and icon are read
                            // from CONTAINER and the staged file's size and date from disk, for
                            // the duplicate list; SICONID is the extension without its dot,
                            // upper-cased, e.g. "a.pdf" gives "PDF".
                            System.Data.DataTable dtInserteddocumentofImportfiles = objSQLDBOperation.cmdDataTable("SELECT FILESIZE,FILEMODIFIEDDATE,DBO.GETFILEEXTENSION(FILENAME,0) DICONID FROM CONTAINER WHERE FILEID='" + strDuplicateFileId + "'");
                            DataRow DupFolder = Dtt_DuplicateFolderResult.NewRow();
                            DupFolder["SID"] = "FL";
                            DupFolder["DID"] = strDuplicateFileId;
                            DupFolder["NAME"] = DR["FILENAME"].ToString();
                            DupFolder["DSIZE"] = dtInserteddocumentofImportfiles.Rows[0]["FILESIZE"];
                            DupFolder["DDATE"] = dtInserteddocumentofImportfiles.Rows[0]["FILEMODIFIEDDATE"];
                            DupFolder["DICONID"] = dtInserteddocumentofImportfiles.Rows[0]["DICONID"];
                            System.IO.FileInfo objFileInfo = new System.IO.FileInfo(DR["FILEPATH"].ToString());
                            DupFolder["FILEPATH"] = DR["FILEPATH"].ToString();
                            DupFolder["SSIZE"] = objFileInfo.Length;
                            DupFolder["SDATE"] = objFileInfo.LastWriteTime;
                            DupFolder["SICONID"] = System.IO.Path.GetExtension(DR["FILENAME"].ToString()).ToUpper().Replace(".", "");

                            System.Data.DataTable dt = GetFileProfileProperties(DR["FILEQUEUEID"].ToString()) ?? new System.Data.DataTable();   // none: no profile where the file goes

                            if (dt.Rows.Count > 0)
                            {
                                string strPropIds = string.Empty;
                                foreach (DataRow drp in dt.Rows)
                                {
                                    if (drp["ISLIVE"].ToString() == "False")
                                    {
                                        strPropIds += drp["PROPERTYID"].ToString() + ",";
                                    }
                                    else if (drp["ISLIVE"].ToString() == "True" && drp["ISMASTER"].ToString() == "True")
                                    {
                                        strPropIds += drp["PROPERTYID"].ToString() + ",";
                                    }
                                }
                                DupFolder["PROPERTYIDS"] = strPropIds;
                            }
                            else
                            {
                                DupFolder["PROPERTYIDS"] = DBNull.Value;
                            }

                            if (dt.Rows.Count > 0)
                            {
                                string strPropValues = string.Empty;
                                string valcheckers = string.Empty;
                                foreach (DataRow drProp in dt.Rows)
                                {
                                    // Same rows as sent to NEWFILE; external DATE values go
                                    // through Common.String_to_Date, and values stay as text
                                    // instead of being turned into user or group ids.
                                    if (drProp["ISLIVE"].ToString() == "False" || (drProp["ISLIVE"].ToString() == "True" && drProp["ISMASTER"].ToString() == "True"))
                                    {
                                        if (drProp["ISEXTERNAL"].ToString() == "True")
                                        {
                                            if (drProp["DATATYPE"].ToString().ToUpper() == "DATE")
                                            {
                                                strPropValues += Common.String_to_Date(Convert.ToDateTime(drProp["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                            }
                                            else
                                            {
                                                strPropValues += drProp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                            }
                                        }
                                        else
                                        {
                                            strPropValues += drProp["PROPERTYVALUE"].ToString().Trim() + "♠";
                                        }
                                        valcheckers += "♠";
                                    }
                                }

                                if (valcheckers == strPropValues)
                                {
                                    DupFolder["PROPERTYVALS"] = DBNull.Value;
                                }
                                else
                                {
                                    DupFolder["PROPERTYVALS"] = strPropValues;
                                }
                            }
                            else
                            {
                                DupFolder["PROPERTYVALS"] = DBNull.Value;
                            }

                            DupFolder["FILEDESC"] = DR["FILEDESCRIPTION"].ToString();
                            // The duplicate row keeps the profile id, or "" when the file has no
                            // table.
                            DupFolder["PROFILEID"] = ((System.Data.DataSet)ViewState["DSFiles"]).Tables.Contains(DR["FILEQUEUEID"].ToString()) ? ((System.Data.DataSet)ViewState["DSFiles"]).Tables[DR["FILEQUEUEID"].ToString()].Rows[0]["PROFILEID"].ToString() : "";
                            DupFolder["SECTIONID"] = DR["FILESECTION"].ToString();
                            DupFolder["NOTES"] = DR["NOTES"].ToString();
                            DupFolder["FLAGID"] = DR["FLAGID"].ToString();
                            DupFolder["WFID"] = DR["WFID"].ToString();
                            Dtt_DuplicateFolderResult.Rows.Add(DupFolder);

                            if (dt != null)
                                dt.Dispose();

                            if (dtInserteddocumentofImportfiles != null)
                                dtInserteddocumentofImportfiles.Dispose();
                        }
                    }
                    catch (Exception err)
                    {
                        // In EDITDOC mode the first failure alerts and closes, leaving the loop
                        // before the session lists are set; otherwise the file is listed as failed
                        // and the next one tried.
                        Common.Error_Display(err);
                        if (Request["OPENFROM"] == "EDITDOC")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + messages.A423 + "\\n{0}\"); OnCloseClick('false');", err.Message.ToString()), true);
                            return;
                        }
                        else
                        {
                            DataRow drRow;
                            drRow = Dtt_FailedResult.NewRow();
                            drRow["ID"] = "FL";
                            drRow["NAME"] = DR["FILENAME"].ToString();
                            drRow["PATH"] = DR["FILEPATH"].ToString();
                            drRow["DISCRIPTION"] = err.Message;
                            Dtt_FailedResult.Rows.Add(drRow);
                        }
                    }
                }

                // The failed list is stored even when empty.
                System.Web.HttpContext.Current.Session["DTFAILEDRESULT"] = Dtt_FailedResult;

                // With duplicates the list is stored and the method returns; without, the session
                // entry is set to null, which Page_Load reads to choose how to close.
                if (Dtt_DuplicateFolderResult.Rows.Count > 0)
                {
                    System.Web.HttpContext.Current.Session["DTDIMPORTFILEFOLDER"] = Dtt_DuplicateFolderResult;
                    return;
                }
                else
                {
                    System.Web.HttpContext.Current.Session["DTDIMPORTFILEFOLDER"] = null;
                    Dtt_DuplicateFolderResult.Dispose();
                }
                Dtt_FailedResult.Dispose();
                Dtt_IMPORTFILES.Dispose();
                dtSecure.Dispose();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return;
            }
            finally
            {
                objSQLDBOperation.closeConnection();
                objSQLDBOperation.Dispose();
            }
        }

        /// <summary>
        /// Adds a failed-list row with ID "FL", the file's name and path, and the reason.
        /// </summary>
        private void addtofailedlist(System.Data.DataTable dtFailedResult, DataRow drFailed, string str)
        {
            try
            {
                DataRow Failmssg = dtFailedResult.NewRow();
                Failmssg["ID"] = "FL";
                Failmssg["NAME"] = drFailed["FILENAME"].ToString();
                Failmssg["PATH"] = drFailed["FILEPATH"].ToString();
                Failmssg["DISCRIPTION"] = str;
                dtFailedResult.Rows.Add(Failmssg);
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
        }

        /// <summary>
        /// GridView.UpdateRow raises RowUpdating, and a GridView not bound through a data source
        /// control throws when that event has no handler; this empty handler lets the DEPEN
        /// branch's UpdateRow call return.
        /// </summary>
        protected void GrdProfileProps_RowUpdating(object sender, System.Web.UI.WebControls.GridViewUpdateEventArgs e)
        { }

        /// <summary>
        /// Parses a mapping string sent from the browser into a table laid out like
        /// setmappedDataTable's. The string is split on its own first six characters, the profile
        /// id, so each piece starts at the ♠ after an id: "P00001♠BASLOC♠F♠True♠NP00001♠..." gives
        /// "", "♠BASLOC♠F♠True♠N" and so on, and empty pieces are skipped.
        /// </summary>
        [WebMethod]
        public static string FileNameDescNoteUpdate(string Propmap)
        {
            System.Data.DataTable psid = new DataTable();
            psid.Columns.Add("PROFILEID");
            psid.Columns.Add("MAPPEDTO");
            psid.Columns.Add("FORMAT");
            psid.Columns.Add("FORMATNAME");
            psid.Columns.Add("LOCKED");

            string strargument = Propmap;

            string profileid = strargument.Substring(0, 6);
            string[] args = new string[] { profileid };
            foreach (string rec in strargument.Split(args, StringSplitOptions.None))
            {
                string fnum = "";
                string dform = "";
                string fname;
                bool blnlock = false;

                fnum = "";
                dform = "";
                fname = "";
                if (rec != "")
                {
                    string[] propmap = rec.Split(new string[] { "♠" }, StringSplitOptions.None);
                    for (int x = 0; x < (from l in propmap select l).Count(); x++)
                    {
                        string strread = "";

                        strread = propmap[x];
                        if (strread != "")
                        {

                            if (x == 1)
                            {
                                fnum = strread.Substring(0, 6);
                            }
                            else if (x == 2)
                            {
                                dform = strread;
                            }
                            else if (x == 3)
                            {
                                if (strread.ToUpper().Contains("true".ToUpper()))
                                {
                                    blnlock = true;
                                }
                                else
                                {
                                    blnlock = false;
                                }
                            }
                            else if (x == 4)
                            {
                                fname = strread;
                            }
                        }
                    }
                    DataRow drpsid = psid.NewRow();
                    drpsid["MAPPEDTO"] = fnum;
                    drpsid["FORMAT"] = dform;
                    drpsid["FORMATNAME"] = fname;
                    drpsid["LOCKED"] = blnlock;
                    drpsid["PROFILEID"] = profileid;
                    psid.Rows.Add(drpsid);
                }
            }
            psid.Dispose();
            return "";
        }

        /// <summary>
        /// Returns the id DBO.IDFROMPATH gives for a path, or "-1" when the query throws;
        /// ShowProfileProperties reads "-1" as no such folder.
        /// </summary>
        public string IsFileFolderExistbyPath(string strfile)
        {
            DBOperation.clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
            try
            {

                objSQLDBOperation.OpenConnection();
                return objSQLDBOperation.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + strfile.Replace("'", "''") + "')").ToString();
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
                return "-1";
            }
            finally
            {
                objSQLDBOperation.closeConnection();
                objSQLDBOperation.Dispose();
            }
        }

        /// <summary>
        /// Returns "mask part♠unique part". The mask part is "FALSE" with no mask, "TRUE" when the
        /// value fits, or the error text otherwise; ♠ in the mask is turned back into a backslash
        /// and en-US is used. The unique part is "FALSE" when uniqueness is not required, "TRUE"
        /// when CheckUniqueVal returns false, else a duplicate message. With no mask and no
        /// uniqueness the result is "FALSE♠FALSE".
        /// </summary>
        [WebMethod]
        public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
        {
            string strret = "";
            using (ClsProfile objfoldsave = new ClsProfile())
            {
                objfoldsave.strfilefolderid = "";
                if (mask != "")
                {
                    mask = mask.Replace("♠", @"\");
                    if (objfoldsave.ValidateMask(strval, mask, System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), masktype) == false)
                    {
                        strret = objfoldsave.STRERRORSTRING;
                    }
                    else
                    {
                        strret = "TRUE";
                    }
                }
                else
                { strret = "FALSE"; }

                if (unqval.ToUpper() == "TRUE")
                {
                    if (objfoldsave.CheckUniqueVal(prop, strval) == false)
                    {
                        strret += "♠" + "TRUE";
                    }
                    else
                    {

                        strret += "♠" + "Duplicate values are not allowed";
                    }
                }
                else
                {
                    strret += "♠" + "FALSE";
                }

            }

            return strret;
        }
    }
}
