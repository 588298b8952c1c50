/*
 * Imports a scanned file from the Upload folder into a document folder and stores it, with its
 * profile property values, through the NEWFILE stored procedure. On the first request Page_Load
 * fills the profile, section, flag and workflow drop-downs and shows the default profile's
 * property grid. Later postbacks are routed by the prefix of the event argument: "IMPORT##" reads
 * the grid back, validates it and calls ImportFile; "DEPEN" applies a dependent property value;
 * "MAP" rebuilds the mapped file name, description and notes. The property tables live in
 * ViewState and are re-read from the grid before each change and rebound afterwards. Row editors
 * are built in GrdProfileProps_RowDataBound from CurProfilePropertyValues. Property and mapping
 * metadata reach the browser as ♠-separated strings in hfPropDS.
 */
using System;
using System.Data;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Collections;
using System.Threading;
using System.Globalization;
using DevExpress.Web;
using System.IO;
using System.Data.SqlClient;
using System.Drawing.Imaging;

namespace EvlaVia
{
    public partial class SylaLin : System.Web.UI.Page
    {
        /// <summary>
        /// Value lists used by GrdProfileProps_RowDataBound to build each row's editor. It is a
        /// plain field, not ViewState, so it starts empty on every request. ShowProfileProperties,
        /// the MAP branch and the add and remove handlers assign it before they call DataBind.
        /// </summary>
        DataTable CurProfilePropertyValues;
        bool blnNewStaticValAdded = false;

        /// <summary>
        /// Sets the thread culture and UI culture from the "LNCulture" app setting before controls
        /// are created. Date parsing (for example Convert.ToDateTime in ImportFile) and resource
        /// lookups then follow that culture. Passing false ignores any user overrides on the
        /// server; a missing key makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        #region controlEvents
        /// <summary>
        /// Any exception in the first load or in any postback branch is caught at the end, logged
        /// and passed to Common.Error_Display. The page does not stop the request.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // Returning false from the client click handler keeps this link from
                    // navigating or posting back.
                    lnkChange.Attributes.Add("onClick", "return false;");
                    ClsProfile objClsProfile;

                    // The folder comes from the FDID request value and is kept in ViewState so
                    // every later postback works on the same folder. If FDID is absent, the
                    // ToString calls below throw and the catch block handles it.
                    ViewState["FolderID"] = Request["FDID"];
                    // Set to an empty string, never null, so the "!= null" checks in the DEPEN and
                    // MAP branches pass on every later postback.
                    ViewState["SelectedFileQueueID"] = "";
                    objClsProfile = new ClsProfile();

                    // FillFolderProfilesDDL fills DDLProfiles and returns the default profile id.
                    // That id is stored for the workflow lookup below and for reloads after an
                    // import.
                    ViewState["DefaultProfileID"] = objClsProfile.FillFolderProfilesDDL(DDLProfiles, ViewState["FolderID"].ToString(), false);
                    // Calls the change handler directly so the grid, the mapped text boxes and
                    // hfPropDS are filled for the profile selected initially.
                    DDLProfiles_SelectedIndexChanged(sender, e);

                    // Overwrites the PROFILEPROP table that ShowProfileProperties just stored with
                    // the default profile's first table. This is fetched without the inherited or
                    // dynamic flags that ShowProfileProperties sets.
                    DataTable dtProp = new ClsProfile().GetProfilePropertiesDBValues((ViewState["DefaultProfileID"].ToString()), ViewState["FolderID"].ToString(), true)[0];
                    ViewState["PROFILEPROP"] = dtProp;
                    ClsSection objClsSection;

                    objClsSection = new ClsSection();
                    ViewState["DSSection"] = objClsSection.FillFolderSectionDDL(DDLSection, ViewState["FolderID"].ToString());

                    DBOperation.clsSQLDBOperation objSQL = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objSQL.OpenConnection();
                    DataTable objDB = objSQL.cmdDataTable("SELECT FLGNAME,FLAGIMAGEID FROM FLAGMASTER ORDER BY FLGNAME");
                    // Adds a computed image URL column for the flag combo. For example,
                    // FLAGIMAGEID 3 becomes "images/Flags/3.png".
                    DataColumn dtCol = new System.Data.DataColumn("FLGIMGURL", System.Type.GetType("System.String"));
                    objDB.Columns.Add(dtCol);
                    cmbFlag.ShowImageInEditBox = true;

                    foreach (DataRow dr in objDB.Rows)
                    {
                        dr["FLGIMGURL"] = "images/Flags/" + dr["FLAGIMAGEID"].ToString() + ".png";
                    }

                    // A blank first row with id -1 lets the user choose no flag. ImportFile sends
                    // FLAGID as DBNull when the value is -1 or null.
                    DataRow objRow1 = objDB.NewRow();
                    objRow1["FLGNAME"] = "";
                    objRow1["FLAGIMAGEID"] = -1;
                    objRow1["FLGIMGURL"] = "images/Flags/-1.png";
                    objDB.Rows.InsertAt(objRow1, 0);

                    cmbFlag.TextField = "FLGNAME";
                    cmbFlag.ValueField = "FLAGIMAGEID";
                    cmbFlag.ImageUrlField = "FLGIMGURL";
                    cmbFlag.DataSource = objDB;
                    cmbFlag.DataBind();

                    #region DDLWF
                    // Workflows available for the default profile and the current user. A blank
                    // row is inserted at index 0 by column position, and DDLWF.Value is set to ""
                    // so no workflow is preselected.
                    DataTable dtWorkflow = new JalraVex.MelranexWorkflow.Workflow().GetAvailableWorkflow(ViewState["DefaultProfileID"].ToString(), clsAppSetting.ApplicationSetting.UserID);
                    DataRow objRow2 = dtWorkflow.NewRow();
                    objRow2[0] = "";
                    objRow2[1] = "";
                    dtWorkflow.Rows.InsertAt(objRow2, 0);

                    DDLWF.TextField = "WFNAME";
                    DDLWF.ValueField = "WFID";
                    DDLWF.DataSource = dtWorkflow;
                    DDLWF.Items.Clear();
                    DDLWF.DataBind();
                    DDLWF.Value = "";
                    #endregion
                }
                else if (Request[postEventArgumentID].Contains("IMPORT##"))
                {
                    // Extracts the file name between "IMPORT##" and the next "##". For example,
                    // "IMPORT##scan1.tif##x" gives "scan1.tif".
                    string strFileName = Request[postEventArgumentID].Replace("IMPORT##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0].ToString();
                    DataTable dtProp = (DataTable)ViewState["PROFILEPROP"];
                    // Reads the user's edits from the grid back into the ViewState table before
                    // validation. For an external profile, the external table is also updated
                    // through the ref argument.
                    DataTable dtPropExt = GetFileProfilePropertiesExternal();
                    if (Convert.ToBoolean(ExternalProfile.Value))
                    {
                        dtProp = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, dtProp, ref dtPropExt);
                    }
                    else
                    {
                        dtProp = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtProp);
                    }
                    ViewState["PROFILEPROP"] = dtProp;
                    string strValidationResult = new ClsProfile().ValidateFileFolderProfilePropertiesValues((DataTable)ViewState["PROFILEPROP"]);
                    // A non-empty validation result stops the import. An alert lists the problems
                    // and the client import button is re-enabled so the user can correct and
                    // retry.
                    if (strValidationResult != "")
                    {
                        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", "alert(\"" + Resources.messages.A363 + "\\n" + strValidationResult + "\"); _btnImport.SetEnabled(true);",true);
                        return;
                    }
                    // ImportFile returns only "SUCCESS" or "FAIL". On success the profile
                    // drop-down and property grid are reset for the next scan. Both outcomes call
                    // the client function afterPostback.
                    if (ImportFile(strFileName) == "SUCCESS")
                    {
                        ClsProfile objClsProfile = new ClsProfile();
                        ViewState["DefaultProfileID"] = objClsProfile.FillFolderProfilesDDL(DDLProfiles, ViewState["FolderID"].ToString(), false);
                        DDLProfiles_SelectedIndexChanged(sender, e);
                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "alert('Scanned file uploaded successfully!'); afterPostback();", true);
                    }
                    else
                    {
                        ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "alert('Failed to upload the scanned file due to network errors.'); afterPostback();", true);
                    }
                }
                else if (Request[postEventArgumentID].StartsWith("DEPEN"))
                {
                    // The argument has the form "DEPEN<key>|<value>". For example, "DEPEN5|Blue"
                    // gives key "5" and value "Blue". An argument without '|' throws when index 1
                    // is read, and the catch block handles it.
                    string[] strvals = Request[postEventArgumentID].Replace("DEPEN", "").Split('|');
                    string Debeninitstaticid = strvals[0];
                    string STRVAL = strvals[1];
                    
                    DataTable DT_Ext = GetFileProfilePropertiesExternal();
                    // Saves the current grid edits into ViewState first, so the rebind below does
                    // not lose values typed into other rows. The first row's ISEXTERNAL decides
                    // between the external and the plain read-back.
                    if (Convert.ToBoolean(GetFileProfileProperties().Rows[0]["ISEXTERNAL"].ToString()))
                    {
                        SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["PROFILEPROP"], ref DT_Ext));
                    }
                    else
                    {
                        SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["PROFILEPROP"]));
                    }
                    
                    DataTable DT = (DataTable)ViewState["PROFILEPROP"];
                    // Finds the grid row by its KEY, stores the new value and remembers its
                    // PROPERTYID. If no row matches, PROPID stays empty and is still passed to
                    // FillDepenPropVal.
                    DataRow[] DRS = DT.Select("KEY ='" + Debeninitstaticid + "'");
                    string PROPID = "";
                    if (DRS.Length > 0)
                    {
                        DRS[0]["PROPERTYVALUE"] = STRVAL;
                        PROPID = DRS[0]["PROPERTYID"].ToString();
                    }
                    propidBeingUpdated = PROPID;
                    SetFileProfileProperties(DT);

                    DataTable DT_main = GetFileProfileProperties();

                    ArrayList alCondnDatatype = new ArrayList();
                    DataSet DScondn = new DataSet("DSLKP");
                    // FillDepenPropVal receives the changed property id and value and may change
                    // the external table, the main table and the lookup dataset through the ref
                    // arguments. The main table and the lookup dataset are written back to
                    // ViewState afterwards.
                    new ClsProfile().FillDepenPropVal(PROPID, STRVAL, ref alCondnDatatype, ref DT_Ext, ref DT_main, ref DScondn);
                    SetFileProfileProperties(DT_main);
                    SetExternal_DS(DScondn);
                    GrdProfileProps.DataSource = DT;
                    GrdProfileProps.DataBind();

                    // When mapping metadata is present, the file name, description and notes are
                    // rebuilt so they follow the changed property value.
                    if (hfPropDS.Get("PropMap") != null)
                    {
                        ClsProfile objClsProfile = new ClsProfile();
                        string[] arrPropMapString = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
                        if (arrPropMapString.Count() > 0)
                        {
                            // The profile id is taken as the first six characters of the first
                            // PropMap entry, which ShowProfileProperties builds starting with
                            // PROFILEID. A shorter entry makes Substring throw.
                            string PROFILEID = arrPropMapString[0].Substring(0, 6);
                            DataTable DTMapping = setmappeddatatable();
                            if (ViewState["SelectedFileQueueID"] != null)
                            {
                                // "Document" has no extension, so Path.GetExtension returns "" and
                                // the mapped name is built without one.
                                string fName = "Document";
                                txtFileName.Text = Path.GetFileNameWithoutExtension(objClsProfile.SetMappedFileName(Path.GetExtension(fName), DTMapping, PROFILEID, DT, fName));
                                txtDescr.Text = objClsProfile.SetMappedFileDescNotes(DTMapping, PROFILEID, DT, true, fName);
                                txtNotes.Text = objClsProfile.SetMappedFileDescNotes(DTMapping, PROFILEID, DT, false, fName);
                            }
                        }
                    }

                    DT.Dispose();
                    GrdProfileProps.UpdateRow(2, true);
                    // Sends the property panel's refreshed content back in the partial postback.
                    UPProperties.Update();
                }
                else if (Request[postEventArgumentID].StartsWith("MAP"))
                {
                    // Rebuilds the mapped file name, description and notes from the grid's current
                    // values without changing any property value. DT holds the grid values for
                    // this request, and the stored PROFILEPROP table is not replaced here.
                    ClsProfile objClsProfile = new ClsProfile();
                    DataTable DTMapping = setmappeddatatable();
                    DataTable DT = new DataTable();
                    string[] arrPropMapString = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
                    if (arrPropMapString.Count() > 0)
                    {
                        string PROFILEID = arrPropMapString[0].Substring(0, 6);
                        if (ViewState["SelectedFileQueueID"] != null)
                        {
                            string fName = "Document";

                            if (!Convert.ToBoolean(GetFileProfileProperties().Rows[0]["ISEXTERNAL"].ToString()))
                            {
                                DT = objClsProfile.GetProfilePropertiesGridValues(GrdProfileProps, GetFileProfileProperties());
                            }
                            else
                            {
                                DataTable DT_Ext = GetFileProfilePropertiesExternal();
                                DT = objClsProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, GetFileProfileProperties(), ref DT_Ext);
                            }

                            txtFileName.Text = Path.GetFileNameWithoutExtension(objClsProfile.SetMappedFileName(Path.GetExtension(fName), DTMapping, PROFILEID, DT, fName));
                            txtDescr.Text = objClsProfile.SetMappedFileDescNotes(DTMapping, PROFILEID, DT, true, fName);
                            txtNotes.Text = objClsProfile.SetMappedFileDescNotes(DTMapping, PROFILEID, DT, false, fName);

                            // The value list is reloaded before binding because RowDataBound reads
                            // CurProfilePropertyValues, and that field is empty at the start of
                            // each request.
                            string ProfileID = GetFileProfileProperties().Rows[0]["PROFILEID"].ToString();
                            CurProfilePropertyValues = GetProfilePropertiesValueList(ProfileID);
                            GrdProfileProps.DataSource = DT;
                            GrdProfileProps.DataBind();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Parses the PropMap strings from hfPropDS into a table with PROFILEID, MAPPEDTO, FORMAT
        /// and LOCKED columns. Each entry has the form "PROFILEID♠MAPPEDTO♠FORMAT♠LOCKED", as
        /// written by ShowProfileProperties. For example, "AAAAAA♠BBBBBBxy♠fmt♠True" gives MAPPEDTO
        /// "BBBBBB", FORMAT "fmt" and LOCKED true. If PropMap is missing, the cast of null throws.
        /// </summary>
        private DataTable setmappeddatatable()
        {
            DataTable DTMapping = new DataTable();
            DTMapping.Columns.Add("PROFILEID");
            DTMapping.Columns.Add("MAPPEDTO");
            DTMapping.Columns.Add("FORMAT");
            DTMapping.Columns.Add("LOCKED");

            string[] arrPropMapString = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
            if (arrPropMapString.Count() > 0)
            {
                // Every row gets the profile id from the first entry; segment 0 of each entry is
                // otherwise ignored.
                string PROFILEID = arrPropMapString[0].Substring(0, 6);
                foreach (string strRow in arrPropMapString)
                {
                    // Empty entries add no row. Empty segments leave the defaults: empty MAPPEDTO
                    // and FORMAT, and LOCKED false.
                    if (strRow != "")
                    {
                        string strMapped = "";
                        string strFormat = "";
                        bool Locked = false;
                        strMapped = "";
                        string[] substringSeparator = new string[] { "♠" };
                        string[] strarr = strRow.Split(substringSeparator, StringSplitOptions.None);
                        for (int j = 0; j <= strarr.Count() - 1; j++)
                        {
                            string str = "";
                            str = strarr[j];
                            if (str != "")
                            {
                                if (j == 1)
                                {
                                    // Only the first six characters of the mapped-to segment are
                                    // kept; a shorter segment makes Substring throw.
                                    strMapped = str.Substring(0, 6);
                                }
                                else if (j == 2)
                                {
                                    strFormat = str;
                                }
                                else if (j == 3)
                                {
                                    // The flag is true when the segment contains "TRUE" in any
                                    // letter case, for example "True".
                                    if (str.ToUpper().Contains("true".ToUpper()))
                                    {
                                        Locked = true;
                                    }
                                    else
                                    {
                                        Locked = false;
                                    }
                                }
                            }
                        }

                        DataRow DR = DTMapping.NewRow();
                        DR["MAPPEDTO"] = strMapped;
                        DR["FORMAT"] = strFormat;
                        DR["LOCKED"] = Locked;
                        DR["PROFILEID"] = PROFILEID;
                        DTMapping.Rows.Add(DR);
                    }
                }
            }
            return DTMapping;
        }

        /// <summary>
        /// Clears the external lookup dataset left from the previous profile before the new
        /// profile's rows are built. Otherwise stale lookups would be handed to
        /// CreateProfilePropertyGridRow_External.
        /// </summary>
        protected void DDLProfiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            DataSet dsExt = GetExternal_DS();
            if (dsExt != null)
            {
                dsExt.Clear();
                dsExt.Tables.Clear();
                SetExternal_DS(dsExt);
            }
            ShowProfileProperties(DDLProfiles.Value.ToString());
        }

        /// <summary>
        /// Loads the profile's property tables and refreshes everything that depends on them: the
        /// ExternalProfile flag, the ViewState tables, the editable state and text of the name,
        /// description and notes boxes, the grid, and the hfPropDS metadata. In the returned array,
        /// index 0 holds the property rows, index 1 the value lists, index 2 the external table
        /// (possibly null), and the last index is checked for the mapping table.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID)
        {
            ClsProfile objClsProfile = new ClsProfile();
            objClsProfile.blnFillInherited = true;
            objClsProfile.blndynamicfilename = true;
            objClsProfile.blnShowDynProp = true;
            DataTable[] DTArr = objClsProfile.GetProfilePropertiesDBValues(PROFILEID, ViewState["FolderID"].ToString(), true);
            // Reads ISEXTERNAL from the first property row, so the profile must return at least
            // one row. The "True"/"False" string stored in ExternalProfile is read later by
            // RowDataBound and the add handler.
            if (DTArr[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
            {
                ExternalProfile.Value = "True";
            }
            else
            {
                ExternalProfile.Value = "False";
            }

            // The external table in ViewState is replaced only when one is returned; otherwise the
            // previous value stays.
            if (DTArr[2] != null)
            {
                ViewState["DTProfileProps_External"] = DTArr[2];
            }

            ViewState["PROFILEPROP"] = DTArr[0];
            CurProfilePropertyValues = DTArr[1];

            bool blnfileAccess = false, blnNotesAccess = false, blndescptionAccess = false;
            // The last table decides which of the file name, description and notes boxes the user
            // may edit.
            objClsProfile.setLocked_filenamedescnote(ref blnfileAccess, ref blndescptionAccess, ref blnNotesAccess, DTArr[DTArr.Length - 1]);
            txtFileName.Enabled = blnfileAccess;
            txtDescr.Enabled = blndescptionAccess;
            txtNotes.Enabled = blnNotesAccess;

            if (DTArr[DTArr.Length - 1].TableName == "dtProfPropMap")
            {
                if (DTArr[DTArr.Length - 1].Rows.Count > 0)
                {
                    string ext;
                    // Maps the scan format to an extension: "TIFBW" and "TIFLZ" both give ".tif",
                    // and any other value is lower-cased, so "PDF" gives ".pdf". ImportFile
                    // applies the same rule.
                    if (cmbFormt.Value.ToString().ToUpper() == "TIFBW" || cmbFormt.Value.ToString().ToUpper() == "TIFLZ")
                    {
                        ext = ".tif";
                    }
                    else
                    {
                        ext = "." + cmbFormt.Value.ToString().ToLower();
                    }
                    // The mapped name is built for "Document" plus the extension, and the
                    // extension is stripped for display. ImportFile appends it again when saving.
                    txtFileName.Text = Path.GetFileNameWithoutExtension(objClsProfile.SetMappedFileName(ext, DTArr[DTArr.Length - 1], PROFILEID, DTArr[0], "Document" + ext));
                    txtDescr.Text = objClsProfile.SetMappedFileDescNotes(DTArr[DTArr.Length - 1], PROFILEID, DTArr[0], true, "Document" + ext);
                    txtNotes.Text = objClsProfile.SetMappedFileDescNotes(DTArr[DTArr.Length - 1], PROFILEID, DTArr[0], false, "Document" + ext);
                }
                else
                {
                    // With an empty mapping table the boxes fall back to "Document" and blank
                    // text. If the last table is not named dtProfPropMap, the boxes are left as
                    // they are.
                    txtFileName.Text = "Document";
                    txtDescr.Text = "";
                    txtNotes.Text = "";
                }
            }

            // Binding happens after CurProfilePropertyValues was assigned above, because each
            // RowDataBound call reads it.
            GrdProfileProps.DataSource = DTArr[0];
            GrdProfileProps.DataBind();

            ArrayList ArrTemp = new ArrayList();
            foreach (DataRow DR in DTArr[0].Rows)
            {
                // One client metadata string per row in the form
                // KEY♠EDITMASK♠MASKTYPE♠SAMPLE♠UNIQUEVAL♠PROPERTYID. Client-side mask checks
                // appear to use it when calling MaskValidation.
                ArrTemp.Add(DR["KEY"].ToString() + "♠" + DR["EDITMASK"].ToString() + "♠" + DR["MASKTYPE"].ToString() + "♠" + DR["SAMPLE"].ToString() + "♠" + DR["UNIQUEVAL"].ToString() + "♠" + DR["PROPERTYID"].ToString());
            }

            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", ArrTemp);
            hfPropDS.Remove("PropMap");

            ArrayList ArrTempmap = new ArrayList();
            foreach (DataRow DR in DTArr[DTArr.Length - 1].Rows)
            {
                // Uses the same four-part layout that setmappeddatatable parses back on later
                // postbacks.
                ArrTempmap.Add(DR["PROFILEID"].ToString() + "♠" + DR["MAPPEDTO"].ToString() + "♠" + DR["FORMAT"].ToString() + "♠" + DR["LOCKED"].ToString());
            }

            hfPropDS.Set("PropMap", ArrTempmap);
            DTArr[0].Dispose();
            DTArr[1].Dispose();
            if (DTArr[2] != null)
            {
                DTArr[2].Dispose();
            }
        }

        /// <summary>
        /// Builds the editor for each data row; header and footer rows are skipped. A user id
        /// starting with "EU" sets ExternalUser on the helper.
        /// </summary>
        protected void GrdProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                string PROPERTYID = ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString();
                ClsProfile objClsProfile = new ClsProfile();

                if (clsAppSetting.ApplicationSetting.UserID.ToString().StartsWith("EU"))
                {
                    objClsProfile.ExternalUser = true;
                }

                // Non-external profiles use only the value lists. External profiles also pass the
                // ViewState external table, the lookup dataset (created empty if absent) and the
                // property table.
                if (ExternalProfile.Value == "False")
                {
                    objClsProfile.CreateProfilePropertyGridRow(e.Row, PROPERTYID, CurProfilePropertyValues);
                }
                else
                {
                    DataTable DT_Prop_Ext = GetFileProfilePropertiesExternal();
                    DataSet DS_Ext = GetExternal_DS();
                    if (DS_Ext == null)
                    {
                        DS_Ext = new DataSet();
                    }
                    DataTable DT_Prop = GetFileProfileProperties();
                    objClsProfile.CreateProfilePropertyGridRow_External(e.Row, PROPERTYID, CurProfilePropertyValues, DT_Prop_Ext, ref DS_Ext, DT_Prop, blnNewStaticValAdded);
                    // The lookup dataset is written back after every row, so changes made while
                    // building one row are available to the next row in the same bind.
                    SetExternal_DS(DS_Ext);
                }
            }
        }
        #endregion

        # region regioncommon
        /// <summary>
        /// Stores the scanned file as a new document in the current folder and returns "SUCCESS" or
        /// "FAIL". Any exception is logged and returned as "FAIL". On success, the uploaded file
        /// and any converted copy are deleted.
        /// </summary>
        public string ImportFile(string FilePath)
        {
            DBOperation.clsSQLDBOperation objSQL = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string uploadFolder = Server.MapPath("Upload");
                // The name posted by the client is resolved against the Upload folder. A name such
                // as "..\\x.tif" that resolves outside it is rejected before any file is read.
                FilePath = Path.GetFullPath(Path.Combine(uploadFolder, FilePath));
                if (!IsInsideFolder(uploadFolder, FilePath))
                {
                    return "FAIL";
                }
                // The original scan path is kept so the TIFF can still be deleted after it has
                // been converted to a separate PDF.
                string scanFilePath = FilePath;
                if (cmbFormt.Value.ToString().ToUpper() == "PDF")
                {
                    FilePath = converTiftoPdf(FilePath);
                    if (FilePath == "")
                    {
                        return "FAIL";
                    }
                }
                objSQL.OpenConnection();
                // Reads the folder's security and audit settings. Quotes are doubled for the SQL
                // literal. If the folder is not found, Rows[0] below throws and the method returns
                // "FAIL".
                DataTable objDB = objSQL.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + ViewState["FolderID"].ToString().Replace("'", "''") + "'");
                // Six parallel lists describe the procedure parameters. Entry i of each list
                // belongs to parameter i, so every parameter must add exactly one item to each
                // list, in the same order. retparam is passed by ref to receive output values.
                ArrayList mylist = new ArrayList();
                ArrayList values = new ArrayList();
                ArrayList lenperparam = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList paramtype = new ArrayList();
                ArrayList paramlength = new ArrayList();
                mylist.Add("OPERATION");
                values.Add("IMPORT");
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarChar);
                paramlength.Add(10);
                mylist.Add("FILE_STATUS");
                values.Add("NEWFILE");
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarChar);
                paramlength.Add(10);
                mylist.Add("SRCFLID");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("FID");
                values.Add(ViewState["FolderID"].ToString());
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("FNAME");
                string ext = "";
                if (cmbFormt.Value.ToString().ToUpper() == "TIFBW" || cmbFormt.Value.ToString().ToUpper() == "TIFLZ")
                {
                    ext = ".tif";
                }
                else
                {
                    ext = "." + cmbFormt.Value.ToString().ToLower();
                }
                // Appends the extension unless the trimmed name already ends with it, ignoring
                // letter case. For example, "scan" becomes "scan.tif", while "Scan.TIF" is kept as
                // typed.
                if (!txtFileName.Text.ToString().ToLower().Trim().EndsWith(ext))
                {
                    values.Add(txtFileName.Text.ToString().Trim() + ext);
                }
                else
                {
                    values.Add(txtFileName.Text.ToString().Trim());
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                paramlength.Add(255);
                mylist.Add("FDESC");
                values.Add(txtDescr.Text.Trim());
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                // The declared length of the description is the length of the untrimmed text,
                // although the trimmed text is sent.
                paramlength.Add(txtDescr.Text.ToString().Length);
                mylist.Add("UID");
                values.Add(clsAppSetting.ApplicationSetting.UserID);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(6);
                mylist.Add("VERNOTE");
                values.Add(Resources.Resource.Original_file);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                paramlength.Add(255);
                mylist.Add("THUMBNAIL");

                double fSize = 0;
                int? pagecount = 0;
                // A thumbnail is made only for extensions the viewer can open. The ref argument
                // also fills the page count. Its byte length becomes the parameter length, and
                // without a thumbnail DBNull is sent with length 0.
                if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(ext)))

                {
                    byte[] data = Common.CreateThumbnailNew(FilePath, 170, 220, ref pagecount, 1);
                    if (data != null)
                    {
                        values.Add(data);
                        if (data != (object)System.DBNull.Value)
                            fSize = data.Length;
                        else
                            fSize = 0;
                    }
                    else
                    {
                        values.Add(System.DBNull.Value);
                        fSize = 0;
                    }
                }
                else
                {
                    values.Add(System.DBNull.Value);
                    fSize = 0;
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarBinary);
                paramlength.Add(fSize);

                mylist.Add("NOTES");
                values.Add(txtNotes.Text.Trim());
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                paramlength.Add(0);
                mylist.Add("LINKTO");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("PAGECOUNT");
                // The page count stays 0 when no thumbnail was made and is sent as DBNull only
                // when the thumbnail call sets it to null.
                if (pagecount == null)
                {
                    values.Add(System.DBNull.Value);
                }
                else
                {
                    values.Add(pagecount);
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Int);
                paramlength.Add(4);
                mylist.Add("OCRFLAG");
                // OCR is requested only when the box is checked and the output format is PDF. All
                // other cases send OCR.OtherThanPDF.
                if (chkOcr.Checked && cmbFormt.Value.ToString().ToUpper() == "PDF")
                {
                    values.Add(OCR.Scan);
                }
                else
                {
                    values.Add(OCR.OtherThanPDF);
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.SmallInt);
                paramlength.Add(2);
                mylist.Add("SECTIONID");
                if (DDLSection.Value == null)
                {
                    values.Add(System.DBNull.Value);
                }
                else
                {
                    values.Add(DDLSection.Value);
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("SEID");
                values.Add(objDB.Rows[0]["SECURITYID"].ToString());
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("ATID");
                // The folder's audit id is used when the folder inherits auditing; otherwise a
                // fixed audit id is sent.
                if (Convert.ToBoolean(objDB.Rows[0]["AUDITINHERIT"]))
                {
                    values.Add(objDB.Rows[0]["AUDITID"].ToString());
                }
                else
                {
                    values.Add("AT00000001");
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("USERPROFILEDECISION");
                values.Add("1");
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                // This table holds the grid values saved by the IMPORT branch just before this
                // call. Its first row supplies PROFILEID, so it must not be empty.
                DataTable DTPROFILEPROP = (DataTable)ViewState["PROFILEPROP"];

                mylist.Add("PROFILEID");
                values.Add(DTPROFILEPROP.Rows[0]["PROFILEID"].ToString());
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(6);
                mylist.Add("PROPERTYIDS");

                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarChar);
                paramlength.Add(1000);
                if (DTPROFILEPROP.Rows.Count > 0)
                {
                    string strids = string.Empty;
                    foreach (DataRow dr in DTPROFILEPROP.Rows)
                    {
                        // Builds a comma list with a trailing comma over all rows. For example,
                        // properties P1 and P2 give "P1,P2,".
                        strids = strids + dr["PROPERTYID"].ToString() + ",";
                    }
                    values.Add(strids);
                }
                else
                {
                    values.Add(System.DBNull.Value);
                }
                mylist.Add("PROPERTYVALS");

                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                if (DTPROFILEPROP.Rows.Count > 0)
                {
                    string strVal = string.Empty;
                    string strDef = string.Empty;
                    foreach (DataRow dr in DTPROFILEPROP.Rows)
                    {
                        // Only rows that are not live, or that are both live and master,
                        // contribute a value. Each value is followed by ♠. Dates in external rows
                        // are reformatted with Common.String_to_Date and blank dates stay blank.
                        if (dr["ISLIVE"].ToString() == "False" || (dr["ISLIVE"].ToString() == "True" && dr["ISMASTER"].ToString() == "True"))
                        {
                            if (dr["ISEXTERNAL"].ToString() == "True")
                            {
                                if (dr["DATATYPE"].ToString().ToUpper() == "DATE")
                                {
                                    if (dr["PROPERTYVALUE"].ToString() != "")
                                    {
                                        strVal = strVal + Common.String_to_Date(Convert.ToDateTime(dr["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                    }
                                    else
                                    {
                                        strVal = strVal + "♠";
                                    }
                                }
                                else
                                {
                                    strVal = strVal + dr["PROPERTYVALUE"].ToString().Trim() + "♠";
                                }
                            }
                            else
                            {
                                strVal = strVal + dr["PROPERTYVALUE"].ToString().Trim() + "♠";
                            }
                            strDef = strDef + "♠";
                        }
                    }

                    // strDef holds one ♠ per included row, so equality means every included value
                    // was blank, and DBNull is sent. For example, three blank rows give "♠♠♠" on
                    // both sides; values "A", "" and "C" give "A♠♠C♠" with length 6.
                    if (strDef == strVal)
                    {
                        values.Add(System.DBNull.Value);
                        paramlength.Add(1000);
                    }
                    else
                    {
                        values.Add(strVal);
                        paramlength.Add(strVal.Length);
                    }
                }
                else
                {
                    values.Add(System.DBNull.Value);
                    paramlength.Add(1000);
                }
                mylist.Add("CREATEDDATE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.DateTime);
                paramlength.Add(8);
                mylist.Add("MODIFIEDDATE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.DateTime);
                paramlength.Add(8);
                mylist.Add("ACCESSEDDATE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.DateTime);
                paramlength.Add(8);
                mylist.Add("FILEID");
                values.Add(System.DBNull.Value);
                lenperparam.Add(3);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                byte[] bytDocContent = null;
                // The file bytes supply the DOCUMENT parameter. Their length is used as that
                // parameter's length and as FSIZE; a null result gives 0.
                bytDocContent = Common.GetBytesFromFile(FilePath);
                mylist.Add("DOCUMENT");
                values.Add(bytDocContent);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarBinary);
                long fileLen = 0;
                if (bytDocContent != null)
                {
                    fileLen = bytDocContent.Length;
                }
                else
                {
                    fileLen = 0;
                }
                paramlength.Add(fileLen);
                mylist.Add("FSIZE");
                values.Add(fileLen);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Float);
                paramlength.Add(8);
                mylist.Add("DOCUMENTTYPE");
                values.Add("0");
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(1);
                mylist.Add("BASEDATE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.DateTime);
                paramlength.Add(8);
                mylist.Add("DISPOSITIONDATE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.DateTime);
                paramlength.Add(8);
                mylist.Add("SERIESID");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("CUSTFIELDIDS");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarChar);
                paramlength.Add(1000);
                mylist.Add("CUSTFIElDVALUES");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                paramlength.Add(1000);
                mylist.Add("HOLDTYPE");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.VarChar);
                paramlength.Add(0);
                mylist.Add("HOLDREASON");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.NVarChar);
                paramlength.Add(0);
                mylist.Add("VOLUME");
                values.Add(System.DBNull.Value);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Float);
                paramlength.Add(0);
                mylist.Add("FLAGID");
                // The blank flag row (-1) or no selection is stored as DBNull.
                if (cmbFlag.Value == null || cmbFlag.Value.ToString() == "-1")
                {
                    values.Add(System.DBNull.Value);
                }
                else
                {
                    values.Add(cmbFlag.Value);
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Int);
                paramlength.Add(4);
                mylist.Add("WFID");
                if (DDLWF.Value == (object)"" | DDLWF.Value == null)
                {
                    values.Add(System.DBNull.Value);
                }
                else
                {
                    values.Add(DDLWF.Value);
                }
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Char);
                paramlength.Add(10);
                mylist.Add("HASHCODEB");
                // Upper-cased extension of the file being stored, for example ".PDF" after
                // conversion. MSG and EML files are hashed from the message id returned by
                // Common.GetMsgId, and all other files from their bytes.
                string _fileEXt = Path.GetExtension(Path.GetExtension(FilePath)).ToUpper();
                byte[] HashCodeB;
                if (_fileEXt == ".MSG" || _fileEXt == ".EML")
                {
                    string strId = Common.GetMsgId(bytDocContent, _fileEXt);
                    HashCodeB = GalbeRio.ModMain.GetHash(ref strId);
                }
                else
                {
                    HashCodeB = GalbeRio.ModMain.GetHash(ref bytDocContent);
                }
                values.Add(HashCodeB);
                lenperparam.Add(1);
                paramtype.Add(System.Data.SqlDbType.Binary);
                paramlength.Add(8);
                // The temporary files are deleted only after the procedure call returns; if it
                // throws, the catch returns "FAIL" and the files stay in Upload.
                objSQL.storeProcedureNonQuery("NEWFILE", mylist, values, lenperparam, ref retparam, paramtype, paramlength);
                mylist.Clear();
                values.Clear();
                lenperparam.Clear();
                retparam.Clear();
                paramtype.Clear();
                paramlength.Clear();
                if (File.Exists(FilePath))
                {
                    File.Delete(FilePath);
                }
                // After a PDF conversion, the original TIFF is a different path and is removed as
                // well.
                if (scanFilePath != FilePath && File.Exists(scanFilePath))
                {
                    File.Delete(scanFilePath);
                }
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                return "FAIL";
            }
        }

        /// <summary>
        /// Converts a multipage TIFF into a PDF with the same base name in the Upload folder and
        /// returns its path. For example, Upload\scan1.tif becomes Upload\scan1.pdf. It returns ""
        /// when the TIFF cannot be opened (image id 0) or when any call throws, and ImportFile then
        /// fails.
        /// </summary>
        public string converTiftoPdf(string strTifPath)
        {
            GdPicture10.GdPictureImaging oim = new GdPicture10.GdPictureImaging();
            int imageId = 0;
            string strPdf = null;
            try
            {
                GdPicture10.LicenseManager oLicenseManager = new GdPicture10.LicenseManager();
                oLicenseManager.RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY");
                oim.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_NUMBER");
                strPdf = Server.MapPath("Upload")+ "\\" + Path.GetFileNameWithoutExtension(strTifPath) + ".pdf";
                oim.TiffOpenMultiPageForWrite(false);
                imageId = oim.TiffCreateMultiPageFromFile(strTifPath);
                if (imageId != 0)
                {
                    oim.PdfCreateFromMultipageTIFF(imageId, strPdf, true, "", "", "", "", "Melranex"); 
                    // The multipage handle is closed and the image released only after the PDF has
                    // been written.
                    oim.TiffCloseMultiPageFile(imageId);
                    oim.ReleaseGdPictureImage(imageId);
                    return strPdf;
                }
                return "";
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                return "";
            }
        }

        /// <summary>
        /// Adds exactly one trailing separator to the base path before the prefix test, so
        /// "C:\\app\\Upload" matches "C:\\app\\Upload\\a.tif" but not "C:\\app\\UploadX\\a.tif".
        /// The comparison ignores case.
        /// </summary>
        private static bool IsInsideFolder(string baseFolder, string path)
        {
            string root = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            return Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }

        private string propidBeingUpdated = "";

        /// <summary>
        /// These accessors give all handlers one place to reach the ViewState entries for the
        /// property table, the external table and the lookup dataset, which persist across
        /// postbacks.
        /// </summary>
        private DataTable GetFileProfileProperties()
        {
            return (DataTable)ViewState["PROFILEPROP"];
        }

        private void SetFileProfileProperties(DataTable DT)
        {
            ViewState["PROFILEPROP"] = DT;
        }

        private void SetFileProfilePropertiesExternal(DataTable DT)
        {
            ViewState["DTProfileProps_External"] = DT;
        }

        private DataTable GetFileProfilePropertiesExternal()
        {
            return (DataTable)ViewState["DTProfileProps_External"];
        }

        private void SetExternal_DS(DataSet DS)
        {
            ViewState["DSExternal_Lookup"] = DS;
        }

        private DataSet GetExternal_DS()
        {
            return (DataSet)ViewState["DSExternal_Lookup"];
        }

        /// <summary>
        /// Re-queries the profile's tables and keeps only the value-list table at index 1,
        /// returning null if fewer than two tables come back. It does not set the inherited or
        /// dynamic flags that ShowProfileProperties sets.
        /// </summary>
        private DataTable GetProfilePropertiesValueList(string PROFILEID)
        {
            ClsProfile objClsProfile = new ClsProfile();
            DataTable[] DTArr = objClsProfile.GetProfilePropertiesDBValues(PROFILEID, ViewState["FolderID"].ToString(), true);
            if (DTArr.Length > 1)
                return DTArr[1];
            return null;
        }

        #endregion

        #region regionProfileProperties
        /// <summary>
        /// Adds another value row for a multi-value property. The clicked row index comes from
        /// CommandArgument. Nothing is added when the clicked row is empty or when any later row of
        /// the same property is still empty. Exceptions are logged but not shown to the user.
        /// </summary>
        protected void BtnAddProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            try
            {
                DataTable DTPROFILEPROP = (DataTable)ViewState["PROFILEPROP"];
                if (DTPROFILEPROP.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    DataTable DT_Prop_Ext = GetFileProfilePropertiesExternal();
                    if (DT_Prop_Ext == null)
                    {
                        DT_Prop_Ext = new DataTable();
                    }
                    DTPROFILEPROP = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, DTPROFILEPROP, ref DT_Prop_Ext);
                }
                else
                {
                    DTPROFILEPROP = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, DTPROFILEPROP);
                }

                Int16 R = Convert.ToInt16(((ImageButton)sender).CommandArgument);
                DataRow DRP = DTPROFILEPROP.Rows[R];
                int very = R;
                if (DRP["PROPERTYVALUE"].ToString().Trim() == "")
                {
                    return;
                }
                string propid = DRP["PROPERTYID"].ToString().Trim();
                for (int i = R; i <= DTPROFILEPROP.Rows.Count - 1; i++)
                {
                    DataRow DRPRow = DTPROFILEPROP.Rows[i];
                    if (DRPRow["PROPERTYID"].ToString() == propid && DRPRow["PROPERTYVALUE"].ToString() == "")
                    {
                        return;
                    }
                }
                // Advances to the last row of the consecutive run for this property, so the new
                // row is inserted after that run. For example, with property P at indexes 1 and 2
                // and R = 1, very becomes 2 and the copy goes in at index 3.
                for (int i = very; i <= DTPROFILEPROP.Rows.Count - 1; i++)
                {
                    if (DTPROFILEPROP.Rows[i]["PROPERTYID"].ToString() != propid)
                    {
                        break;
                    }
                    very = i;
                }

                if (ExternalProfile.Value == "True")
                {
                    DataTable DTx = GetFileProfilePropertiesExternal();
                    if (DTx.Rows.Count > 0)
                    {
                        // For external profiles, no row may be added to a property that another
                        // external property depends on. The substring LIKE test on DEPENDENTON
                        // triggers message A413 instead.
                        if (DTx.Select("DEPENDENTON LIKE '%" + DRP["PROPERTYID"].ToString() + "%'").Count() > 0)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A413);
                            return;
                        }
                    }
                }

                // The copy keeps every column of the clicked row except its name and value. The
                // DBNull name marks it as an added row, which the remove handler deletes rather
                // than clears. KEY is one more than the current maximum, so keys 1 to 5 give 6.
                DRP = DTPROFILEPROP.NewRow();
                DRP.ItemArray = DTPROFILEPROP.Rows[R].ItemArray;
                DRP["PROPERTYNAME"] = DBNull.Value;
                DRP["KEY"] = Convert.ToInt16(DTPROFILEPROP.Select("KEY=MAX(KEY)")[0]["KEY"]) + 1;
                DRP["PROPERTYVALUE"] = "";
                DTPROFILEPROP.Rows.InsertAt(DRP, very + 1);
                string ProfileID = DTPROFILEPROP.Rows[0]["PROFILEID"].ToString();
                CurProfilePropertyValues = GetProfilePropertiesValueList(ProfileID);
                ViewState["PROFILEPROP"] = DTPROFILEPROP;
                GrdProfileProps.DataSource = DTPROFILEPROP;
                GrdProfileProps.DataBind();
                DTPROFILEPROP.Dispose();
            }
            catch (Exception EX)
            {
                Common.WriteLog(EX.ToString());
            }
        }

        /// <summary>
        /// For a row added by the add handler (PROPERTYNAME DBNull), the remove button deletes the
        /// row; for an original row it only clears the value. For external profiles, values that
        /// depend on this property are cleared first through ClearDepenPropVals.
        /// </summary>
        protected void BtnRemoveProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            Int16 R = Convert.ToInt16(((ImageButton)sender).CommandArgument);
            DataTable DTPROFILEPROP = (DataTable)ViewState["PROFILEPROP"];

            if (DTPROFILEPROP.Rows[0]["ISEXTERNAL"].ToString() == "True")
            {
                ClsProfile objProfile = new ClsProfile();
                DataTable DT_Prop_Ext = GetFileProfilePropertiesExternal();
                if (DT_Prop_Ext == null)
                {
                    DT_Prop_Ext = new DataTable();
                }
                DTPROFILEPROP = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, DTPROFILEPROP, ref DT_Prop_Ext);
                ArrayList alCondnDatatype = new ArrayList();
                objProfile.ClearDepenPropVals(DTPROFILEPROP.Rows[R]["PROPERTYID"].ToString(), ref alCondnDatatype, DT_Prop_Ext, ref DTPROFILEPROP);
            }
            else
            {
                DTPROFILEPROP = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, DTPROFILEPROP);
            }

            if (DTPROFILEPROP.Rows[R]["PROPERTYNAME"] == System.DBNull.Value)
            {
                DTPROFILEPROP.Rows.RemoveAt(R);
            }
            else
            {
                DTPROFILEPROP.Rows[R]["PROPERTYVALUE"] = "";
            }

            string ProfileID = DTPROFILEPROP.Rows[0]["PROFILEID"].ToString();
            CurProfilePropertyValues = GetProfilePropertiesValueList(ProfileID);
            ViewState["PROFILEPROP"] = DTPROFILEPROP;
            GrdProfileProps.DataSource = DTPROFILEPROP;
            GrdProfileProps.DataBind();
            DTPROFILEPROP.Dispose();
        }

        /// <summary>
        /// Page method that the client calls to check a single value. It returns two parts joined
        /// by ♠. The first part is "TRUE" when the mask matches, the helper's error text when it
        /// does not, or "FALSE" when there is no mask. The second part is "TRUE" when the
        /// uniqueness check passes, the duplicate message when it fails, or "FALSE" when no
        /// uniqueness check was requested. For example, a valid masked value with no uniqueness
        /// check returns "TRUE♠FALSE".
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
        {
            string strretvalue = "";
            ClsProfile objClsProfile = new ClsProfile();
            objClsProfile.strfilefolderid = "";
            if (mask != "")
            {
                // Each ♠ in the mask is turned back into a backslash before validation. Masks are
                // always checked under en-US, whatever LNCulture is set to.
                mask = mask.Replace("♠", "\\");
                System.Globalization.CultureInfo culture = null;
                culture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US");
               
                if (!objClsProfile.ValidateMask(strval, mask, culture, masktype))
                {
                    strretvalue = objClsProfile.STRERRORSTRING;
                }
                else
                {
                    strretvalue = "TRUE";
                }
            }
            else
            {
                strretvalue = "FALSE";
            }

            if (unqval.ToUpper() == "TRUE")
            {
                // A false result from CheckUniqueVal is reported as passing ("TRUE"); a true
                // result adds the duplicate message.
                if (!objClsProfile.CheckUniqueVal(prop, strval))
                {
                    strretvalue = strretvalue + "♠TRUE";
                }
                else
                {
                    strretvalue = strretvalue + "♠Duplicate values are not allowed";
                }
            }
            else
            {
                strretvalue = strretvalue + "♠FALSE";
            }
            return strretvalue;

        }

        #endregion
        /// <summary>
        /// Passes the update panel that is unloading, together with the page, to
        /// Common.RegisterUpdatePanel.
        /// </summary>
        protected void UPProperties_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, Page);
        }
    }
}
