/*
 * Creates a new folder under the parent folder named by the PID request value, either as one plain
 * folder or by copying a folder template into a tree of folders and files. Page_Load fills the
 * form on first load, then acts as a dispatcher for postbacks whose event argument starts with or
 * contains a command such as PerformSave, SELECT_Template, MAP or DEPEN. Profile property rows are
 * kept in ViewState under ProfileProperty, and external lookup data sits under separate keys; each
 * postback handler first writes the grid's edited values back into that table. PerformSave creates
 * the objdb connection and a transaction, then SaveNormalFolder or ImportFromFolderTemplate run on
 * it, and the template path recurses through InsertTemplateSubFolder. Mapped profile settings can
 * move the new folder under a generated path before the duplicate-name check and the NEWFOLDER
 * procedure call.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.IO;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using GalbeRio;
namespace EvlaVia
{
    /// <summary>
    /// The fields ParentID, IconId and objdb are filled during a request and are not kept in
    /// ViewState, so every handler relies on Page_Load having set ParentID earlier in the same
    /// request, and the save helpers rely on PerformSave having created objdb.
    /// </summary>
    public class NewFolder : System.Web.UI.Page
    {
        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before controls are built, so dates and numbers parsed or printed later in the request
        /// use that culture; passing false tells CultureInfo to ignore the machine user's own
        /// overrides of that culture's settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Parent folder ID, read again from the PID request value on every request; the save
        /// methods copy it into a local strParentID that mapped folder handling may replace.
        /// </summary>
        string ParentID;
        string strSection;
        /// <summary>
        /// Connection shared by PerformSave, SaveNormalFolder, ImportFromFolderTemplate and
        /// InsertTemplateSubFolder; only PerformSave creates it, so the three helpers must only be
        /// called from PerformSave or from each other.
        /// </summary>
        DBOperation.clsSQLDBOperation objdb;
        /// <summary>
        /// Icon ID taken from the first ## part of a PerformSave argument and sent as ICONID for
        /// the top-level folder in both save paths.
        /// </summary>
        string IconId;
        /// <summary>
        /// True only while the ADDSTATICVALUE branch rebinds the grid, so
        /// GrdProfileProps_RowDataBound can pass to CreateProfilePropertyGridRow_External that a
        /// static value has just been added; it is reset straight after that DataBind.
        /// </summary>
        bool blnNewStaticValAdded = false;
        /// <summary>
        /// Value lists for the current profile's properties, read by GrdProfileProps_RowDataBound
        /// while each row is built; it lives only for one request, so every handler that rebinds
        /// the grid assigns it first.
        /// </summary>
        private DataTable CurProfilePropertyValues;

        protected HtmlForm form1;
        protected ScriptManager ScriptManager2;
        protected DevExpress.Web.ASPxRoundPanel ASPxRoundPanel1;
        protected DevExpress.Web.PanelContent PanelContent1;
        protected UpdatePanel upTemplate;
        /// <summary>
        /// Row holding the folder type choice; Page_Load hides it through an inline style for users
        /// whose ID starts with EU.
        /// </summary>
        protected HtmlTableRow TypeRow;
        protected DevExpress.Web.ASPxLabel ASPxLabel4;
        /// <summary>
        /// Index 0 means a plain folder and index 1 a folder built from a template; PerformSave
        /// branches on this index.
        /// </summary>
        protected DevExpress.Web.ASPxRadioButtonList rdType;
        /// <summary>
        /// Template whose top-level rows ImportFromFolderTemplate copies; its value is used as the
        /// FTID in the template query.
        /// </summary>
        protected DevExpress.Web.ASPxComboBox cmbTemplate;
        protected DevExpress.Web.ASPxLabel ASPxLabel1;
        protected DevExpress.Web.ASPxTextBox txtName;
        protected DevExpress.Web.ASPxLabel ASPxLabel2;
        protected DevExpress.Web.ASPxTextBox txtDesc;
        protected DevExpress.Web.ASPxLabel ASPxLabel5;
        protected DevExpress.Web.ASPxTextBox txtNotes;
        protected DevExpress.Web.ASPxLabel ASPxLabel3;
        protected DevExpress.Web.ASPxComboBox DDLSection;
        protected DevExpress.Web.ASPxLabel lblIcon;
        /// <summary>
        /// Preview of the chosen folder icon; its AlternateText holds the icon ID, with 1 as the
        /// fallback.
        /// </summary>
        protected DevExpress.Web.ASPxImage imgIcon;
        protected LinkButton LinkButton1;
        protected DevExpress.Web.ASPxRoundPanel ASPxRoundPanel2;
        protected DevExpress.Web.PanelContent PanelContent2;
        protected UpdatePanel upProperties;
        /// <summary>
        /// Holds the text True or False, set by ShowProfileProperties and ShowFolderProperties from
        /// the first property row's ISEXTERNAL value; postback handlers pass it to
        /// Convert.ToBoolean and the row binder compares it with the exact text False.
        /// </summary>
        protected HiddenField ExternalProfile;
        /// <summary>
        /// Client-visible store with two entries: PropDS, the mask and uniqueness settings of each
        /// property row, and PropMap, the profile mapping rows; both are lists of ♠-separated
        /// strings filled by ShowProfileProperties.
        /// </summary>
        protected DevExpress.Web.ASPxHiddenField hfPropDS;
        protected DevExpress.Web.ASPxLabel lblProfileName;
        protected DevExpress.Web.ASPxComboBox cmbProfile;
        protected DevExpress.Web.ASPxRoundPanel rndpnlgrid;
        /// <summary>
        /// Grid of profile property rows; the ClsProfile GetProfilePropertiesGridValues methods
        /// read its controls back into a table, and cell 2 of each row holds the static value combo
        /// boxes that cmbPropValStatic_Callback looks up.
        /// </summary>
        protected GridView GrdProfileProps;
        protected DevExpress.Web.ASPxButton btnSave;
        protected DevExpress.Web.ASPxButton btnCancel;
        protected DevExpress.Web.ASPxPopupControl WinMessage;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl9;
        protected DevExpress.Web.ASPxPopupControl PopupAddStaticValue;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl19;

        /// <summary>
        /// Runs on every request: checks the login, reads PID, then either fills the form on first
        /// load or routes the postback by the text of its event argument. Any exception is passed
        /// to Common.Error_Display, and the finally block always registers the script that hides
        /// the client's processing window, including after the early returns that follow a failed
        /// rights check.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs before PID is read or any form work starts.
                Common.CheckUserLogin(false);

                // PID must be present on every request; if it is missing, Request returns null,
                // Trim throws, and the outer catch reports the error.
                ParentID = Request["PID"].Trim();
                if (!IsPostBack)
                {
                    // Users whose ID starts with EU skip the NEWFOLDER right check and instead
                    // have the type row hidden; every other user must hold that right on the
                    // parent folder or sees message A49 and the load stops.
                    if (!clsAppSetting.ApplicationSetting.UserID.ToString().StartsWith("EU"))
                    {
                        if (!Common.FileFolderRight(Request["PID"].Trim(), RIGHT.NEWFOLDER, null)) { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49); return; }
                    }
                    else {
                        //External users do not get to choose the folder creation mode
                        TypeRow.Attributes.Add("style", "display:none");
                    }

                    // A local connection used only for the first-load queries; it hides the objdb
                    // field of the same name and is closed in the finally block below.
                    DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objdb.OpenConnection();
                    DataTable dtF;
                    try
                    {

                    // Looks for a cabinet restriction on the parent folder, joined to the
                    // restricted template's top-level structure row (FOLDERHEADER IS NULL) to get
                    // its icon, description and notes; single quotes in PID are doubled before it
                    // is put into the literal.
                    dtF = objdb.cmdDataTable("SELECT FT.TEMPLATEID,FT.TEMPLATENAME,FS.ACTUALICON ICONID,FS.FOLDERDESC,FS.NOTES FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID " +
                           " INNER JOIN FOLDERTEMPLATESTRUCTURE FS ON FS.FTID=FT.TEMPLATEID AND FS.FOLDERHEADER IS NULL " +
                           " WHERE C.FOLDERID='" + Request["PID"].Trim().ToString().Replace("'", "''") + "'");

                    // A restriction row means the parent only accepts folders built from one
                    // template, so template mode is selected, the template list is preset to the
                    // restricted template, and both controls are locked.
                    if (dtF.Rows.Count > 0)
                    {
                        cmbTemplate.ClientVisible = true;
                        // The template list is filled before its Value is set, so the preset
                        // template ID can match an item.
                        Common.FillFolderTemplate(cmbTemplate);
                        // Index 1 makes PerformSave call ImportFromFolderTemplate when the form is
                        // saved.
                        rdType.SelectedIndex = 1;
                        cmbTemplate.Value = dtF.Rows[0]["TEMPLATEID"].ToString();
                        // Both controls are disabled on the client so the user cannot leave
                        // template mode or pick a different template.
                        cmbTemplate.ClientEnabled = false;
                        rdType.ClientEnabled = false;
                        // Icon resolution order: a null icon ID falls back to 1.png, an existing
                        // PNG in images/folder is used as is, and otherwise the icon bytes are
                        // read from ICONMASTER and written to disk under that ID so later requests
                        // find the file.
                        if (dtF.Rows[0]["ICONID"] == DBNull.Value)
                        {
                            imgIcon.ImageUrl = "images/folder/1.png";
                            imgIcon.AlternateText = "1";
                        }
                        else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + dtF.Rows[0]["ICONID"].ToString() + ".png")) == true)
                        {
                            imgIcon.ImageUrl = "images/folder/" + dtF.Rows[0]["ICONID"].ToString() + ".png";
                            imgIcon.AlternateText = dtF.Rows[0]["ICONID"].ToString();
                        }
                        else
                        {
                            try
                            {
                                // The cast to a byte array fails if the query returns anything
                                // else, and the catch below then falls back to icon 1;
                                // FileMode.Create overwrites any existing file of the same name.
                                Byte[] ICON = (Byte[])objdb.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + dtF.Rows[0]["ICONID"]?.ToString(), false);
                                using (FileStream fswrite = new FileStream(Server.MapPath("images\\Folder\\" + dtF.Rows[0]["ICONID"].ToString() + ".png"), FileMode.Create))
                                {
                                    fswrite.Seek(0, System.IO.SeekOrigin.Begin);
                                    fswrite.Write(ICON, 0, ICON.Length);
                                    fswrite.Close();
                                }
                                imgIcon.ImageUrl = "images/folder/" + dtF.Rows[0]["ICONID"].ToString() + ".png";
                                imgIcon.AlternateText = dtF.Rows[0]["ICONID"].ToString();
                            }
                            catch (Exception ex1)
                            {
                                imgIcon.ImageUrl = "images/folder/1.png";
                                imgIcon.AlternateText = "1";
                            }
                        }
                        // The link button is hidden whenever the template is forced by a
                        // restriction.
                        LinkButton1.Visible = false;
                    }
                    else
                    {
                        // Without a restriction, plain folder mode is preselected and the default
                        // icon shown; AlternateText is not set in this branch.
                        cmbTemplate.ClientVisible = false;
                        rdType.SelectedIndex = 0;
                        imgIcon.ImageUrl = "images/folder/1.png";
                    }

                    }
                    finally
                    {
                    objdb.closeConnection();
                    }
                    using (ClsSection objSec = new ClsSection())
                    {
                        // Fills the section list for the parent folder and keeps the returned data
                        // under the DSSection ViewState key.
                        ViewState["DSSection"] = objSec.FillFolderSectionDDL(DDLSection, ParentID);

                    }
                    using (ClsProfile objProf = new ClsProfile())
                    {
                        // These flags make the profile object include dynamic and inherited
                        // properties, and FillAllAvailableProfiles widens the list of profiles
                        // offered; the value FillFolderProfilesDDL returns is used as the profile
                        // ID loaded into the grid.
                        objProf.blnShowDynProp = true;
                        objProf.blnFillInherited = true;
                        objProf.blndynamicfilename = true;
                        objProf.FillAllAvailableProfiles = true;

                        ShowProfileProperties(objProf.FillFolderProfilesDDL(cmbProfile, ParentID, false));
                        // The template's description and notes are applied only when profile
                        // mapping in ShowProfileProperties left the text boxes empty, so mapped
                        // values take precedence over template defaults.
                        if (txtDesc.Text.Trim() == "" && dtF.Rows.Count > 0)
                            txtDesc.Text = dtF.Rows[0]["FOLDERDESC"].ToString();
                        if (txtNotes.Text.Trim() == "" && dtF.Rows.Count > 0)
                            txtNotes.Text = dtF.Rows[0]["NOTES"].ToString();
                    }                    
                }
                else
                {
                    // The rights check is repeated on every postback, so none of the commands
                    // below run for a user who lacks the NEWFOLDER right on the parent.
                    if (!clsAppSetting.ApplicationSetting.UserID.ToString().StartsWith("EU"))
                    {
                        if (!Common.FileFolderRight(ParentID, RIGHT.NEWFOLDER, null)) { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49); return; }
                    }

                    // Commands arrive in the standard __EVENTARGUMENT field; ADDSTATICVALUE is
                    // tested first and with Contains, so any argument containing it is handled
                    // here and never reaches the later branches.
                    if (Request[postEventArgumentID].Contains("ADDSTATICVALUE"))
                    {
                        // After the prefix is removed and the text URL-decoded, it is split on
                        // underscores: part 1 is the grid row KEY and part 2 holds two ♠-separated
                        // pieces. Example: ADDSTATICVALUE_4_P1♠Red becomes _4_P1♠Red, split into
                        // an empty part 0, key 4 and P1♠Red, giving the value Red.
                        var DecodeResponse = System.Web.HttpUtility.UrlDecode(Request[postEventArgumentID].Replace("ADDSTATICVALUE", "").ToString());
                        var TempResponse = DecodeResponse.Split('_');

                        // Grid edits are saved into the ViewState table first, so values typed
                        // before this postback survive when the grid is rebound below.
                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                        // ExternalProfile holds True or False as text; any other content makes
                        // Convert.ToBoolean throw and the outer catch report it.
                        bool blnForExternal = Convert.ToBoolean(ExternalProfile.Value);
                        using (ClsProfile objProf = new ClsProfile())
                        {
                            objProf.blnShowDynProp = true;
                            objProf.blnFillInherited = true;
                            objProf.blndynamicfilename = true;
                            if (blnForExternal)
                                SetFileProfileProperties(objProf.GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["ProfileProperty"], ref dtPropValues));
                            else
                                SetFileProfileProperties(objProf.GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["ProfileProperty"]));
                        }
                        blnNewStaticValAdded = true;
                        // The key must be numeric text, or Convert.ToInt32 throws.
                        int i = Convert.ToInt32(TempResponse[1]);
                        // The second ♠ piece is the new value; a missing separator makes index 1
                        // out of range.
                        string Value = TempResponse[2].Split(new string[] { "♠" }, StringSplitOptions.None)[1];
                        // Underscores inside the value are sent as ♣ because the whole argument is
                        // split on underscores; they are turned back into underscores here.
                        if (Value.Contains("♣")) Value = Value.Replace("♣", "_");

                        // Only the first row whose KEY matches gets the new value; the key is
                        // compared as text.
                        DataTable dt = (DataTable)ViewState["ProfileProperty"];
                        DataRow[] dr = dt.Select("KEY ='" + i.ToString() + "'");
                        if (dr.Length > 0)
                        {
                            dr[0]["PROPERTYVALUE"] = Value;
                        }

                        using (ClsProfile objProf = new ClsProfile())
                        {
                            // Stores the new static value in the database together with the first
                            // ♠ piece of part 2.
                            objProf.AddStatcValuetoDB(Value, TempResponse[2].Split(new string[] { "♠" }, StringSplitOptions.None)[0]);

                            // Reloading database values for the profile of the first row refreshes
                            // CurProfilePropertyValues, so the newly added static value is offered
                            // when the grid is rebound.
                            String strProfileID = dt.Rows[0]["PROFILEID"].ToString();
                            DataTable[] DS2 = objProf.GetProfilePropertiesDBValues(strProfileID, ParentID, true);


                            this.CurProfilePropertyValues = DS2[1];
                            // PropMap comes back from the hidden field that ShowProfileProperties
                            // filled; each entry starts with a six-character profile ID, which is
                            // why Substring(0, 6) is taken.
                            string[] PropMap = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
                            if (PropMap.Count() > 0)
                            {
                                string strProfileID1 = PropMap[0].Substring(0, 6);
                                DataTable dtMappedValue = setmappedDataTable();
                                // The mapped name, description and notes are rebuilt from the
                                // updated property table; an empty result leaves the matching text
                                // box as it was.
                                string name = objProf.SetMappedFileName("", dtMappedValue, strProfileID1, dt, "");
                                //for setting mapped file name
                                if (name != "")
                                {
                                    txtName.Text = name;
                                }
                                string NewValue = objProf.SetMappedFileDescNotes(dtMappedValue, strProfileID1, dt, true, "");
                                //for setting mapped file description                        
                                if (NewValue != "")
                                {
                                    txtDesc.Text = NewValue;
                                }
                                //for setting mapped file description end
                                string NewValue1 = objProf.SetMappedFileDescNotes(dtMappedValue, strProfileID1, dt, false, "");
                                //for setting mapped file notes                        
                                if (NewValue1 != "")
                                {
                                    txtNotes.Text = NewValue1;
                                }
                            }
                        }
                        // The updated table is stored, bound and read back; upTemplate.Update then
                        // refreshes the panel holding the name, description and notes.
                        this.SetFileProfileProperties(dt);
                        GrdProfileProps.DataSource = dt;
                        GrdProfileProps.DataBind();
                        GetFileProfileProperties();
                        upTemplate.Update();
                        // Cleared after the DataBind so later bindings in this request do not
                        // report a freshly added static value.
                        blnNewStaticValAdded = false;
                    }
                    else if (Request[postEventArgumentID].StartsWith("MAP"))
                    {
                        // MAP postback: grid values are saved first, then the mapped name,
                        // description and notes are recomputed from them when mapping rows exist.
                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                        bool blnForExternal = Convert.ToBoolean(ExternalProfile.Value);
                        using (ClsProfile objProf = new ClsProfile())
                        {
                            objProf.blnShowDynProp = true;
                            objProf.blnFillInherited = true;
                            objProf.blndynamicfilename = true;
                            if (blnForExternal)
                                SetFileProfileProperties(objProf.GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["ProfileProperty"], ref dtPropValues));
                            else
                                SetFileProfileProperties(objProf.GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["ProfileProperty"]));
                        }
                        // A second ClsProfile without the display flags does the mapping work.
                        ClsProfile objProf1 = new ClsProfile();
                        string[] PropMap = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
                        if (PropMap.Count() > 0)
                        {
                            string strProfileID = PropMap[0].Substring(0, 6);
                            // The mapping rows are rebuilt from the PropMap hidden field rather
                            // than read from the database.
                            DataTable dt = setmappedDataTable();
                            DataTable dt1 = new DataTable();
                            // Grid values are read again over the table just stored in ViewState,
                            // giving the current values as dt1 for the mapping calls.
                            if (blnForExternal) dt1 = objProf1.GetProfilePropertiesGridValues_External(GrdProfileProps, GetFileProfileProperties(), ref dtPropValues);
                            else dt1 = objProf1.GetProfilePropertiesGridValues(GrdProfileProps, GetFileProfileProperties());
                            
                            string name = objProf1.SetMappedFileName("", dt, strProfileID, dt1, "");
                            if (name != "")
                            {
                                txtName.Text = name;
                            }
                            string NewValue = objProf1.SetMappedFileDescNotes(dt, strProfileID, dt1, true, "");
                            //for setting mapped file description                        
                            if (NewValue != "")
                            {
                                txtDesc.Text = NewValue;
                            }
                            //for setting mapped file description end

                            string NewValue1 = objProf1.SetMappedFileDescNotes(dt, strProfileID, dt1, false, "");
                            //for setting mapped file notes                        
                            if (NewValue1 != "")
                            {
                                txtNotes.Text = NewValue1;
                            }

                            // Value lists are reloaded for the profile of the first PropMap entry
                            // before rebinding, because the row binder reads them; without mapping
                            // rows nothing is rebound in this branch.
                            this.CurProfilePropertyValues = GetProfilePropertiesValueList(strProfileID);
                            GrdProfileProps.DataSource = dt1;
                            GrdProfileProps.DataBind();

                            upTemplate.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("Fill_ProfileProperty"))
                    {
                        // Argument form Fill_ProfileProperty##<profile id>##...; only the first ##
                        // part is used, and the grid is reloaded for that profile.
                        string profileId = Request[postEventArgumentID].Replace("Fill_ProfileProperty##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        ShowProfileProperties(profileId);

                    }
                    else if (Request[postEventArgumentID].Contains("PerformSave"))
                    {
                        // Argument form PerformSave##<icon id>##...; the first part is kept in
                        // IconId for the NEWFOLDER calls.
                        string[] strVal = Request[postEventArgumentID].Replace("PerformSave##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        IconId = strVal[0];
                        /*Mandatory Profile Property Check*/
                        ClsProfile objMProp = new ClsProfile() { blnShowDynProp = true, blnFillInherited = true, blndynamicfilename = true };
                        // Before saving, the grid's current values are merged into the property
                        // table so the required-value check sees what the user typed.
                        DataTable dtPropsValues = (DataTable)ViewState["ProfileProperty"];
                        if (!Convert.ToBoolean(ExternalProfile.Value))
                            dtPropsValues = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtPropsValues);
                        else
                        {
                            DataTable dtPropValues = GetFileProfilePropertiesExternal();
                            dtPropsValues = objMProp.GetProfilePropertiesGridValues_External(GrdProfileProps, dtPropsValues, ref dtPropValues);
                        }
                        // ValidateFileFolderProfilePropertiesValues returns an empty string when
                        // all checks pass; any other text is shown after message A363 in a browser
                        // alert and the save does not start.
                        string strRes = objMProp.ValidateFileFolderProfilePropertiesValues(dtPropsValues);
                        if (strRes != "")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A363 + "\\n{0}\");", strRes), true);
                            return;
                        }
                        // On success the parent window's update_folder script is called; every
                        // false result has already been reported by a message or
                        // Common.Error_Display inside the save path.
                        if (PerformSave())
                        {
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.update_folder();", true);
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("Fill_Template"))
                    {
                        // Argument form Fill_Template##<id>: an ID of 0 resets the radio labels to
                        // their resource texts and hides the template list; any other ID shows the
                        // list and fills it.
                        string templateId = Request[postEventArgumentID].Replace("Fill_Template##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];



                        if (templateId == "0")
                        {
                            rdType.Items[0].Text = Resources.Resource.Normal;
                            rdType.Items[1].Text = Resources.Resource.FromFolderTemplate;
                            cmbTemplate.ClientVisible = false;
                        }
                        else
                        {
                            cmbTemplate.ClientVisible = true;
                            Common.FillFolderTemplate(cmbTemplate);
                        }
                        upTemplate.Update();

                    }
                    else if (Request[postEventArgumentID].Contains("SELECT_Template"))
                    {
                        // Argument form SELECT_Template##<template id>: copies the template's
                        // top-level description, notes and icon into the form; an empty ID only
                        // refreshes the panel.
                        string strid = Request[postEventArgumentID].Replace("SELECT_Template##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        if (strid != "")
                        {
                            DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objdb.OpenConnection();
                            // FOLDERHEADER IS NULL limits the result to the template's top-level
                            // row, as in the first-load query.
                            DataTable dtF = objdb.cmdDataTable("SELECT * FROM FOLDERTEMPLATESTRUCTURE WHERE FTID ='" + strid.Replace("'", "''") + "' AND FOLDERHEADER IS NULL");
                            if (dtF.Rows.Count > 0)
                            {
                                txtDesc.Text = dtF.Rows[0]["FOLDERDESC"].ToString();
                                txtNotes.Text = dtF.Rows[0]["NOTES"].ToString();
                                // Same icon resolution order as on first load, here reading the
                                // ACTUALICON column directly.
                                if (dtF.Rows[0]["ACTUALICON"] == DBNull.Value)
                                {
                                    imgIcon.ImageUrl = "images/folder/1.png";
                                    imgIcon.AlternateText = "1";
                                }
                                else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + dtF.Rows[0]["ACTUALICON"].ToString() + ".png")) == true)
                                {
                                    imgIcon.ImageUrl = "images/folder/" + dtF.Rows[0]["ACTUALICON"].ToString() + ".png";
                                    imgIcon.AlternateText = dtF.Rows[0]["ACTUALICON"].ToString();
                                }
                                else
                                {
                                    try
                                    {
                                        Byte[] ICON = (Byte[])objdb.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + dtF.Rows[0]["ACTUALICON"]?.ToString(), false);
                                        using (FileStream fswrite = new FileStream(Server.MapPath("images\\Folder\\" + dtF.Rows[0]["ACTUALICON"].ToString() + ".png"), FileMode.Create))
                                        {
                                            fswrite.Seek(0, System.IO.SeekOrigin.Begin);
                                            fswrite.Write(ICON, 0, ICON.Length);
                                            fswrite.Close();
                                        }
                                        imgIcon.ImageUrl = "images/folder/" + dtF.Rows[0]["ACTUALICON"].ToString() + ".png";
                                        imgIcon.AlternateText = dtF.Rows[0]["ACTUALICON"].ToString();

                                    }
                                    catch (Exception ex1)
                                    {
                                        imgIcon.ImageUrl = "images/folder/1.png";
                                        imgIcon.AlternateText = "1";
                                    }
                                }                               
                            }
                            objdb.closeConnection();

                        }
                        upTemplate.Update();
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("DEPEN"))
                    {
                        // Argument form DEPEN<key>♠<value>: both parts are URL-decoded; the key
                        // names the changed grid row and the value is its new content, after which
                        // dependent property values are recalculated.
                        string[] strDepVal = Request[postEventArgumentID].ToString().Replace("DEPEN", "").Split('♠');
                        string ChangedPropStatid = System.Web.HttpUtility.UrlDecode(strDepVal[0]);
                        string ChangedPropStatValue = System.Web.HttpUtility.UrlDecode(strDepVal[1]);

                        // External values and the external flag are read once and reused by the
                        // grid read and by FillDepenPropVal below.
                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                        bool blnForExternal = Convert.ToBoolean(ExternalProfile.Value);

                        ClsProfile objProf = new ClsProfile();
                        objProf.blnShowDynProp = true;
                        objProf.blnFillInherited = true;
                        objProf.blndynamicfilename = true;
                        if (blnForExternal)
                            SetFileProfileProperties(objProf.GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["ProfileProperty"], ref dtPropValues));
                        else
                            SetFileProfileProperties(objProf.GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["ProfileProperty"]));

                        // The row matching the key gets the new value and supplies the PROPERTYID
                        // that FillDepenPropVal works from; if no row matches, changedPropId stays
                        // empty.
                        DataTable dt = (DataTable)ViewState["ProfileProperty"];
                        String changedPropId = "";
                        DataRow[] dr = dt.Select("KEY ='" + ChangedPropStatid + "'");
                        if (dr.Length > 0)
                        {
                            dr[0]["PROPERTYVALUE"] = ChangedPropStatValue;
                            changedPropId = dr[0]["PROPERTYID"].ToString();
                        }

                        // The changed table is stored and then read back as dtValues, which
                        // FillDepenPropVal updates by reference.
                        SetFileProfileProperties(dt);

                        DataTable dtValues = GetFileProfileProperties();

                        ArrayList alllist = new ArrayList();
                        DataSet dsLookup = new DataSet("DSLKP");
                        ClsProfile OBJ = new ClsProfile();
                        OBJ.blnShowDynProp = true;
                        OBJ.blnFillInherited = true;
                        OBJ.blndynamicfilename = true;

                        
                        // FillDepenPropVal fills in values of properties that depend on the
                        // changed one and builds the lookup set, which is then stored as the
                        // external lookup data read by the row binder.
                        OBJ.FillDepenPropVal(changedPropId, ChangedPropStatValue, ref alllist, ref dtPropValues, ref  dtValues, ref dsLookup);


                        SetFileProfileProperties(dtValues);
                        SetExternal_DS(dsLookup);

                        //update gridview with dependent property                        
                        string strProfileID = cmbProfile.Value.ToString();
                        this.CurProfilePropertyValues = GetProfilePropertiesValueList(strProfileID);
                        GrdProfileProps.DataSource = dtValues;
                        GrdProfileProps.DataBind();
                        dt.Dispose();

                        ClsProfile objProf1 = new ClsProfile();
                        // Mapping is recomputed as in the MAP branch, here after the dependent
                        // values were filled in, so mapped text reflects them.
                        string[] PropMap = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
                        if (PropMap.Count() > 0)
                        {
                            string strProfileID1 = PropMap[0].Substring(0, 6);
                            DataTable dt1 = setmappedDataTable();
                            DataTable dt2 = new DataTable();
                            if (blnForExternal) dt2 = objProf1.GetProfilePropertiesGridValues_External(GrdProfileProps, GetFileProfileProperties(), ref dtPropValues);
                            else dt2 = objProf1.GetProfilePropertiesGridValues(GrdProfileProps, GetFileProfileProperties());

                            string name = objProf1.SetMappedFileName("", dt1, strProfileID1, dt2, "");
                            if (name != "")
                            {
                                txtName.Text = name;
                            }
                            string NewValue = objProf1.SetMappedFileDescNotes(dt1, strProfileID1, dt2, true, "");
                            //for setting mapped file description                        
                            if (NewValue != "")
                            {
                                txtDesc.Text = NewValue;
                            }
                            //for setting mapped file description end

                            string NewValue1 = objProf1.SetMappedFileDescNotes(dt1, strProfileID1, dt2, false, "");
                            //for setting mapped file notes                        
                            if (NewValue1 != "")
                            {
                                txtNotes.Text = NewValue1;
                            }
                            upTemplate.Update();
                        }
                        // The property panel is always refreshed here; the template panel only
                        // when mapping rows exist.
                        upProperties.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, including first load and early returns, so the client's
                // processing indicator never stays visible.
                ScriptManager.RegisterClientScriptBlock((Page)this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Callback from a static value combo box in the grid: the parameter is split on
        /// underscores into four parts, where part 1 is the control ID and part 2 the row index,
        /// and the combo found in cell 2 of that row is passed with parts 0 and 3 to
        /// AddStatcValuetoDB. Example: A_cmb1_2_B looks up control cmb1 in row 2. cpText echoes the
        /// raw parameter back to the client.
        /// </summary>
        protected void cmbPropValStatic_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            DevExpress.Web.ASPxComboBox cmb = sender as DevExpress.Web.ASPxComboBox;
            string[] ssvals = e.Parameter.ToString().Split('_');
            cmb.JSProperties["cpText"] = e.Parameter.ToString();
            int iLastRow = Convert.ToInt32(ssvals[2]);
            // The sender is replaced by the combo found in the grid; the row index must be within
            // GrdProfileProps.Rows or the indexer throws.
            cmb = (DevExpress.Web.ASPxComboBox)GrdProfileProps.Rows[iLastRow].Cells[2].FindControl(ssvals[1]);
            if (cmb != null)
            {
                using (ClsProfile objprof = new ClsProfile())
                {

                    objprof.AddStatcValuetoDB(cmb, ssvals[0], ssvals[3]);
                }
            }
        }

        /// <summary>
        /// Creates one plain folder through the NEWFOLDER procedure on the objdb connection that
        /// PerformSave opened and returns true when the call does not throw. It returns false after
        /// showing a message when the name already exists under the target parent, or after
        /// reporting any exception. With profile mapping rows present, the target parent may first
        /// be replaced by a folder path made through CREATEFOLDERPATH.
        /// </summary>
        private bool SaveNormalFolder()
        {			
            try
            {
               
                objdb.OpenConnection();
                string str;
                // Local copy of the parent ID that mapped folder handling may replace before the
                // duplicate check and the insert.
                string strParentID = ParentID;
                DataTable dtF; DataTable dtFolder;


                //region handling of mapped folder
                if (ViewState["ProfileProperty"] != null && ((DataTable)ViewState["ProfileProperty"]).Rows.Count > 0)
                {
                    // Mapped folder handling runs only when a property table with rows is in
                    // ViewState; the profile ID comes from its first row.
                    dtF = (DataTable)ViewState["ProfileProperty"];
                    string strProfileID = dtF.Rows[0]["PROFILEID"].ToString();
                    ClsProfile objProfOb = new ClsProfile();
                    objProfOb.blnShowDynProp = true;
                    objProfOb.blnFillInherited = true;
                    objProfOb.blndynamicfilename = true;
                    // GetProfilePropertiesDBValues returns several tables; the last one is used as
                    // mapping data only when it is named dtProfPropMap, and otherwise an empty
                    // table skips the mapping block.
                    DataTable[] DS2 = objProfOb.GetProfilePropertiesDBValues(strProfileID, strParentID, true);
                    DataTable dtMappedValue = new DataTable();
                    if (DS2[DS2.Length - 1].TableName == "dtProfPropMap")
                    {
                        dtMappedValue = DS2[DS2.Length - 1];
                    }
                    if (dtMappedValue.Rows.Count > 0)
                    {
                        objProfOb.SetMappedFileName(System.IO.Path.GetExtension(txtName.Text.Trim()), dtMappedValue, strProfileID, dtF, txtName.Text.Trim());
                        objProfOb.SetMappedFileDescNotes(dtMappedValue, strProfileID, dtF, true, txtName.Text.Trim());
                        objProfOb.SetMappedFileDescNotes(dtMappedValue, strProfileID, dtF, false, txtName.Text.Trim());
                        // SetMappedBasLoc returns text split on '>'; a first part of FALSE means
                        // no base location mapping, and the parent stays unchanged.
                        string[] StrMappedBasicPath = objProfOb.SetMappedBasLoc(dtMappedValue, strProfileID, dtF).Split(new char[] { '>' });
                        if (StrMappedBasicPath[0] != "FALSE")
                        {
                            string[] StrgetPath;
                            string StrUpdatedStrPath;
                            // A dynamic location of FALSE means only the base location applies,
                            // and the parent becomes the last segment of the base location;
                            // otherwise a folder path is created through CREATEFOLDERPATH and its
                            // output becomes the parent.
                            string StrVal = objProfOb.SetMappedDynLoc(dtMappedValue, strProfileID, dtF, txtName.Text.Trim());
                            if (StrVal != "FALSE")
                            {

                                string BasicPath = StrMappedBasicPath[0];
                                // Common.GetPath is asked about the last segment of the base
                                // location; if its first '>' part contains FALSE, the path is the
                                // BASLOC row's FORMATNAME plus the dynamic location and no folder
                                // ID is sent, otherwise the dynamic location alone is used under
                                // that folder ID.
                                StrgetPath = Common.GetPath(System.IO.Path.GetFileName(BasicPath), "N").Split(new char[] { '>' });
                                string path = "";
                                Boolean StrName = true;
                                if (StrgetPath[0].Contains("FALSE") == true)
                                {
                                    StrName = false;
                                    DataRow[] dr = dtMappedValue.Select("MAPPEDTO='BASLOC'");
                                    if (dr.Count() > 0)
                                    {
                                        // If no BASLOC mapping row exists, path stays empty and
                                        // the procedure receives a lone backslash as the path.
                                        path = dr[0]["FORMATNAME"].ToString() + "\\" + StrVal;
                                    }

                                }
                                else
                                {
                                    path = StrVal;
                                    StrName = true;
                                }
                                // The six lists run in parallel: entry n of each describes
                                // parameter n by name, value, type code, SQL type and size, so
                                // every parameter must add one entry to each list in step; ALTemp
                                // collects output values.
                                ArrayList ALParamDS = new ArrayList();
                                ArrayList ALVal = new ArrayList();
                                ArrayList ALType = new ArrayList();
                                ArrayList ALTemp = new ArrayList();
                                ArrayList ALParamType = new ArrayList();
                                ArrayList ALSize = new ArrayList();
                                ALParamDS.Add("FOLDERPATH");//FOLDERPATH
                                ALVal.Add(path + "\\");
                                ALType.Add(1);//path
                                ALParamType.Add(SqlDbType.VarChar);
                                ALSize.Add(255);
                                if (StrName)
                                {
                                    ALParamDS.Add("FOLDERID"); //FID
                                    // The folder ID gets a trailing backslash, like the path.
                                    ALVal.Add(System.IO.Path.GetFileName(BasicPath) + "\\");
                                    ALType.Add(1);
                                    ALParamType.Add(SqlDbType.Char);
                                    ALSize.Add(10);
                                }
                                else
                                {
                                    ALParamDS.Add("FOLDERID"); //FID
                                    ALVal.Add(DBNull.Value);
                                    ALType.Add(1);
                                    ALParamType.Add(SqlDbType.Char);
                                    ALSize.Add(10);
                                }


                                // The user ID is sent as a six-character Char.
                                ALParamDS.Add("UID"); //UID
                                ALVal.Add(clsAppSetting.ApplicationSetting.UserID.ToString());
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.Char);
                                ALSize.Add(6);
                                // FOLDERIDPATH is the one parameter here with type code 2 and
                                // starts as null; after the call the result is read from
                                // ALTemp[0].
                                ALParamDS.Add("FOLDERIDPATH"); //FIDPATH
                                ALVal.Add(DBNull.Value);
                                ALType.Add(2);
                                ALParamType.Add(SqlDbType.Char);
                                ALSize.Add(10);

                                // Both property parameter names are added together, but their
                                // values and sizes are appended separately below and their type
                                // entries after that, so every branch must add exactly two values
                                // and two sizes to keep the lists aligned.
                                ALParamDS.Add("PROPROPERTYIDS"); //PROPERTYIDS
                                ALParamDS.Add("PROPROPERTYVALS");
                                if (ViewState["ProfileProperty"] != null)
                                {
                                    
                                    dtF = (DataTable)ViewState["ProfileProperty"];


                                    // External profiles read grid values through the external
                                    // variant, which also takes the external values table from
                                    // ViewState.
                                    if (dtF.Rows[0]["ISEXTERNAL"].ToString() == "True")
                                    {
                                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                                        dtF = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, dtF, ref dtPropValues);
                                    }
                                    else
                                        dtF = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtF);

                                    if (dtF.Rows.Count > 0)
                                    {
                                        string strProperties = string.Empty;
                                        // Only properties that are not live, or are live and
                                        // master, are sent; the value loop below applies the same
                                        // filter so IDs and values pair up by position. Example:
                                        // rows A (not live), B (live, not master) and C (live,
                                        // master) give A♠C♠.
                                        foreach (DataRow row in dtF.Rows)
                                        {
                                            if (row["ISLIVE"].ToString() == "False" ||
                                                (row["ISLIVE"].ToString() == "True" && row["ISMASTER"].ToString() == "True"))
                                            {
                                                strProperties += row["PROPERTYID"].ToString() + "♠";
                                            }
                                        }
                                        // The size is the exact string length, so a filter that
                                        // keeps no row sends an empty string with size 0.
                                        ALVal.Add(strProperties);
                                        ALSize.Add(strProperties.Length);

                                    }
                                    else
                                    {
                                        ALVal.Add(DBNull.Value);
                                        ALSize.Add(10);
                                    }

                                    if (dtF.Rows.Count > 0)
                                    {
                                        string strProperties = string.Empty;
                                        string delimeter = string.Empty;
                                        foreach (DataRow row in dtF.Rows)
                                        {
                                            if (row["ISLIVE"].ToString() == "False" ||
                                                (row["ISLIVE"].ToString() == "True" && row["ISMASTER"].ToString() == "True"))
                                            {
                                                // For external rows, dates go through
                                                // Common.String_to_Date, and user or group names
                                                // become IDs: first a user lookup by full name, then
                                                // a group lookup by name when that gives -1 or empty
                                                // text.
                                                if (row["ISEXTERNAL"].ToString() == "True")
                                                {
                                                    if (row["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (row["PROPERTYVALUE"].ToString() == "")
                                                            strProperties += "♠";
                                                        else
                                                            strProperties += Common.String_to_Date(Convert.ToDateTime(row["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                                    }
                                                    else if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                                    {
                                                        string ID = objdb.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                        if (ID == "-1" || ID == "")
                                                            ID = objdb.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();

                                                        // An unresolved name still adds an empty slot, so
                                                        // value positions stay in line with the ID list.
                                                        if (ID != "-1" && ID != "")
                                                            strProperties += ID + "♠";
                                                        else
                                                            strProperties += "♠";
                                                    }
                                                    else
                                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                                }
                                                else
                                                {
                                                    if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                                    {
                                                        // For other rows, user and group names are matched
                                                        // on NAME in the list that getUserGroupProps returns
                                                        // for the row's DYNAMIC_TAGS, and the matching ID is
                                                        // sent.
                                                        ClsProfile UGP = new ClsProfile();
                                                        DataRow[] dr = UGP.getUserGroupProps(row["DYNAMIC_TAGS"].ToString()).Select("NAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (dr.Count() > 0)
                                                            strProperties += dr[0]["ID"].ToString() + "♠";
                                                        else
                                                            strProperties += "♠";
                                                    }
                                                    else
                                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                                }
                                                delimeter += "♠";
                                            }
                                        }

                                        ALVal.Add(strProperties);
                                        ALSize.Add(strProperties.Length);
                                    }
                                    else
                                    {
                                        ALVal.Add(DBNull.Value);
                                        ALSize.Add(10);
                                    }
                                }
                                else
                                {
                                    ALVal.Add(DBNull.Value);
                                    ALVal.Add(DBNull.Value);
                                    ALSize.Add(10);
                                    ALSize.Add(10);
                                }

                                // Type codes and SQL types for PROPROPERTYIDS and PROPROPERTYVALS,
                                // in that order, added after their values and sizes.
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.VarChar);
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.NVarChar);


                                // PROFID here is the profile chosen in cmbProfile, sent as a
                                // six-character VarChar.
                                ALParamDS.Add("PROFID");
                                ALVal.Add(Convert.ToString(cmbProfile.Value));
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.VarChar);
                                ALSize.Add(6);
                                // CREATEFOLDERPATH creates the path and returns the target folder
                                // ID in ALTemp[0], which becomes the new parent.
                                objdb.storeProcedureNonQuery("CREATEFOLDERPATH", ALParamDS, ALVal, ALType, ref ALTemp, ALParamType, ALSize);
                                StrUpdatedStrPath = ALTemp[0].ToString();
                            }
                            else
                            {
                                // With no dynamic location, the last segment of the base location
                                // is taken as the parent folder ID directly.
                                StrUpdatedStrPath = System.IO.Path.GetFileName(StrMappedBasicPath[0]);
                            }
                            strParentID = StrUpdatedStrPath;
                        }
                    }
                }
                // region handling of mapped folder end
                //IF NAME ALREADY EXISTS
                str = "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = '" + txtName.Text.Trim().ToUpper().Replace("'", "''") + "' AND FOLDERHEADER  " + (strParentID == "" ? " IS NULL" : " = '" + strParentID.Replace("'", "''") + "'") + " AND FOLDERDELETEFLAG <> 'Y'";
                // The duplicate check compares upper-cased names under the same parent, or at the
                // root when the parent is empty, and ignores folders whose delete flag is Y; a
                // match stops the save with focus on the name box.
                if (Convert.ToInt32(objdb.cmdExecuteScalar(str, false)) > 0)
                {
                    txtName.Focus();
                    Common.ShowMessage(Resources.Resource.strDVTitle, Common.GetMessage("A23") + " " + txtName.Text.Trim() + " " + Common.GetMessage("A7"));
                    return false;
                }
                //END
                dtFolder = objdb.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentID.Replace("'", "''") + "'");

                // The parent's security, audit and profile settings are copied to the new folder;
                // a parent ID with no row makes Rows[0] throw, which the catch reports as a failed
                // save.
                string tmpSEID = dtFolder.Rows[0]["SECURITYID"].ToString();
                string tmpATID = dtFolder.Rows[0]["AUDITID"].ToString();
                string tmpPFID = dtFolder.Rows[0]["PROFILEID"].ToString();
                // AUDITINHERIT must convert to a boolean; it decides whether the parent's audit ID
                // is reused below.
                bool tmpAUDITINHERIT = Convert.ToBoolean(dtFolder.Rows[0]["AUDITINHERIT"]);

                ArrayList PARAM = null;
                ArrayList VAL = null;

                PARAM = new ArrayList();
                VAL = new ArrayList();

                // This NEWFOLDER call passes names and values only, so each PARAM entry must be
                // followed by exactly one VAL entry in the same order.
                PARAM.Add("OPERATION");
                VAL.Add("IMPORT");
                PARAM.Add("FOLDER_STATUS"); //FOLDER_STATUS
                VAL.Add("NEWFOLDER");
                PARAM.Add("SRCFID");
                VAL.Add(DBNull.Value);

                PARAM.Add("UID"); //UID
                VAL.Add(clsAppSetting.ApplicationSetting.UserID);
                PARAM.Add("FHEAD");
                VAL.Add(strParentID);
                PARAM.Add("FNAME");
                VAL.Add(txtName.Text.Trim());
                PARAM.Add("FDESC");
                VAL.Add(txtDesc.Text.Trim());
                PARAM.Add("SECTIONID");
                // An empty or missing section is sent as null.
                if (DDLSection.Value == null || string.IsNullOrEmpty(DDLSection.Value.ToString()))
                    VAL.Add(DBNull.Value);
                else
                    VAL.Add(DDLSection.Value);

                PARAM.Add("SEID");
                VAL.Add(tmpSEID);
                PARAM.Add("SEFLAG");
                VAL.Add(false);
                // RIGHTVALUE and USERVALUE are a single comma here, with SEFLAG false, while the
                // template path sends null for both and true.
                PARAM.Add("RIGHTVALUE");
                VAL.Add(",");
                PARAM.Add("USERVALUE");
                VAL.Add(",");
                PARAM.Add("PFID");
                VAL.Add(tmpPFID);
                PARAM.Add("PROFILEVALUE");
                VAL.Add(DBNull.Value);
                PARAM.Add("DEFAULTVALUE");
                VAL.Add(DBNull.Value);
                PARAM.Add("PFFLAG");
                VAL.Add(true);
                PARAM.Add("ATID");
                // When the parent does not inherit audit settings, the fixed audit ID AT00000001
                // is used instead of the parent's.
                if (tmpAUDITINHERIT)
                {
                    VAL.Add(tmpATID);
                }
                else
                {
                    VAL.Add("AT00000001");
                }
                PARAM.Add("ATFLAG");
                VAL.Add(true);
                PARAM.Add("AUDITVALUE");
                VAL.Add(DBNull.Value);
                PARAM.Add("PROPERTYVALUES");
                VAL.Add(DBNull.Value);

                PARAM.Add("ORDERINDEX");
                VAL.Add(DBNull.Value);
                PARAM.Add("PROFILEID");
                VAL.Add(Convert.ToString(cmbProfile.Value));

                // The property IDs and values are built again from a fresh read of the grid, with
                // the same live/master filter and conversions as for CREATEFOLDERPATH.
                PARAM.Add("PROPERTYIDS"); //PROPERTYIDS
                PARAM.Add("PROPERTYVALS");
                if (ViewState["ProfileProperty"] != null)
                {
                    dtFolder = (DataTable)ViewState["ProfileProperty"];

                    
                    if (dtFolder.Rows.Count > 0 && dtFolder.Rows[0]["ISEXTERNAL"].ToString() == "True")
                    {
                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                        dtFolder = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, dtFolder, ref dtPropValues);
                    }
                    else
                        dtFolder = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtFolder);

                    if (dtFolder.Rows.Count > 0)
                    {
                        string strProperties = string.Empty;
                        foreach (DataRow row in dtFolder.Rows)
                        {
                            if (row["ISLIVE"].ToString() == "False" ||
                                (row["ISLIVE"].ToString() == "True" && row["ISMASTER"].ToString() == "True"))
                            {
                                strProperties += row["PROPERTYID"].ToString() + "♠";
                            }
                        }
                        // IDs are joined with a trailing ♠, for example P1♠P2♠.
                        VAL.Add(strProperties);
                    }
                    else
                    {
                        VAL.Add(DBNull.Value);
                    }

                    if (dtFolder.Rows.Count > 0)
                    {
                        string strProperties = string.Empty;
                        string delimeter = string.Empty;
                        foreach (DataRow row in dtFolder.Rows)
                        {
                            if (row["ISLIVE"].ToString() == "False" ||
                                (row["ISLIVE"].ToString() == "True" && row["ISMASTER"].ToString() == "True"))
                            {
                                if (row["ISEXTERNAL"].ToString() == "True")
                                {
                                    if (row["DATATYPE"].ToString().ToUpper() == "DATE")
                                    {
                                        if (row["PROPERTYVALUE"].ToString() == "")
                                            strProperties += "♠";
                                        else
                                            strProperties += Common.String_to_Date(Convert.ToDateTime(row["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                    }
                                    else if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                    {
                                        string ID = objdb.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                        if (ID == "-1" || ID == "")
                                            ID = objdb.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();

                                        if (ID != "-1" && ID != "")
                                            strProperties += ID + "♠";
                                        else
                                            strProperties += "♠";
                                    }
                                    else
                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                }
                                else
                                {
                                    if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                    {
                                        ClsProfile UGP = new ClsProfile();
                                        DataRow[] dr = UGP.getUserGroupProps(row["DYNAMIC_TAGS"].ToString()).Select("NAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                        if (dr.Count() > 0)
                                            strProperties += dr[0]["ID"].ToString() + "♠";
                                        else
                                            strProperties += "♠";
                                    }
                                    else
                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                }
                                delimeter += "♠";
                            }
                        }

                        // Values line up with the IDs above by position, each followed by ♠, and
                        // empty values keep their slot.
                        VAL.Add(strProperties);
                    }
                    else
                    {
                        VAL.Add(DBNull.Value);
                    }
                }
                else
                {
                    VAL.Add(DBNull.Value);
                    VAL.Add(DBNull.Value);
                }

                PARAM.Add("CREATEDDATE");
                VAL.Add(DBNull.Value);
                PARAM.Add("MODIFIEDDATE");
                VAL.Add(DBNull.Value);
                PARAM.Add("ACCESSEDDATE");
                VAL.Add(DBNull.Value);
                PARAM.Add("FOLDERID");
                VAL.Add(DBNull.Value);

                PARAM.Add("ICONID");
                // IconId comes from the PerformSave argument of this request.
                VAL.Add(IconId);
                PARAM.Add("ALERTFLAG");
                VAL.Add(false);
                PARAM.Add("ALERTNAME");
                VAL.Add("");
                PARAM.Add("ALERTVALUE");
                VAL.Add("");
                PARAM.Add("FREQTYPE");
                VAL.Add("");
                PARAM.Add("FREQDAY");
                VAL.Add("");
                PARAM.Add("FREQTIME");
                VAL.Add("");
                PARAM.Add("AUDITINHERIT");
                // The parent's audit inherit flag is passed on to the new folder.
                VAL.Add(tmpAUDITINHERIT);
                PARAM.Add("NOTES");
                VAL.Add(txtNotes.Text.Trim());
                PARAM.Add("COLSHOWTOALL");
                // COLSHOWTOALL is 0 on this path and 1 on the template path.
                VAL.Add(0);
                PARAM.Add("FLAGID");
                VAL.Add(DBNull.Value);
                PARAM.Add("WFID");
                VAL.Add(DBNull.Value);
                PARAM.Add("DISPLAYPROFILE");
                VAL.Add(0);
                PARAM.Add("STARTFROM");
                VAL.Add(DBNull.Value);
                PARAM.Add("DOCID");
                VAL.Add(DBNull.Value);
                PARAM.Add("USEREMAIL");
                VAL.Add(DBNull.Value);


                // No output is read back; success means the procedure did not throw, and the
                // commit happens in PerformSave.
                objdb.storeProcedureNonQuery("NEWFOLDER", PARAM, VAL);
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Opens the objdb connection, begins a transaction unless one is already active, then
        /// creates a plain folder (type index 0) or a template tree, committing on success and
        /// rolling back on failure. Only a transaction started here is committed or rolled back,
        /// and the connection is closed in finally if still open.
        /// </summary>
        private bool PerformSave()
        {
            bool StartTransaction = false;
            try
            {
                
                objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objdb.OpenConnection();
                // blnTran shows whether the connection already has a transaction; StartTransaction
                // records that this method began one, so only it ends it.
                if (!objdb.blnTran)
                {
                    objdb.BeginTran();
                    StartTransaction = true;
                }
                // Index 0 is the plain folder option; any other index uses the selected template.
                if (rdType.SelectedIndex == 0)
                {
                    if (SaveNormalFolder())
                    {
                        if (StartTransaction)
                            objdb.CommitTran();
                        return true;
                    }
                   
                    if (StartTransaction)
                        objdb.RollbackTran();
                    return false;
                }
                else
                {
                    if(ImportFromFolderTemplate())
                    {
                        if (StartTransaction)
                            objdb.CommitTran();
                        return true;
                    }
                    if (StartTransaction)
                        objdb.RollbackTran();
                    return false;
                    
                }
            }
            catch (Exception ex)
            {
                if (StartTransaction)
                    objdb.RollbackTran();
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (objdb.blnConOpen)// If connection is open
                    objdb.closeConnection();
            }
        }

        /// <summary>
        /// Builds a folder tree from the template selected in cmbTemplate: each top-level template
        /// row becomes a folder through NEWFOLDER, is linked to its template row, gets any cabinet
        /// restriction, and then InsertTemplateSubFolder recreates its children. Mapped folder
        /// handling and the duplicate check follow SaveNormalFolder, except that every property row
        /// is sent, not only rows that are not live or are live masters. Returns false after a
        /// message or a reported exception.
        /// </summary>
        private bool ImportFromFolderTemplate()
        {
            try
            {
                string str,str1;

                string strParentID = ParentID;
                //region handling of mapped folder
                if (ViewState["ProfileProperty"] != null)
                {
                    // The profile ID used for mapping comes from the first property row.
                    DataTable dtF1 = (DataTable)ViewState["ProfileProperty"];
                    string strProfileID = dtF1.Rows[0]["PROFILEID"].ToString();
                    ClsProfile objProfOb = new ClsProfile();
                    objProfOb.blnShowDynProp = true;
                    objProfOb.blnFillInherited = true;
                    objProfOb.blndynamicfilename = true;
                    DataTable[] DS2 = objProfOb.GetProfilePropertiesDBValues(strProfileID, strParentID, true);
                    DataTable dtMappedValue = new DataTable();
                    if (DS2[DS2.Length - 1].TableName == "dtProfPropMap")
                    {
                        dtMappedValue = DS2[DS2.Length - 1];
                    }
                    if (dtMappedValue.Rows.Count > 0)
                    {
                        // Name, description and notes mapping run against the property table with
                        // the typed name and its extension before the base location is read.
                        objProfOb.SetMappedFileName(System.IO.Path.GetExtension(txtName.Text.Trim()), dtMappedValue, strProfileID, dtF1, txtName.Text.Trim());
                        objProfOb.SetMappedFileDescNotes(dtMappedValue, strProfileID, dtF1, true, txtName.Text.Trim());
                        objProfOb.SetMappedFileDescNotes(dtMappedValue, strProfileID, dtF1, false, txtName.Text.Trim());
                        string[] StrMappedBasicPath = objProfOb.SetMappedBasLoc(dtMappedValue, strProfileID, dtF1).Split(new char[] { '>' });
                        if (StrMappedBasicPath[0] != "FALSE")
                        {
                            string[] StrgetPath;
                            string StrUpdatedStrPath;
                            string StrVal = objProfOb.SetMappedDynLoc(dtMappedValue, strProfileID, dtF1, txtName.Text.Trim());
                            if (StrVal != "FALSE")
                            {

                                string BasicPath = StrMappedBasicPath[0];
                                // Same base location handling as in SaveNormalFolder: a FALSE
                                // result from Common.GetPath builds the path from the BASLOC row's
                                // FORMATNAME and sends no folder ID.
                                StrgetPath = Common.GetPath(System.IO.Path.GetFileName(BasicPath), "N").Split(new char[] { '>' });
                                string path = "";
                                Boolean StrName1 = true;
                                if (StrgetPath[0].Contains("FALSE") == true)
                                {
                                    StrName1 = false;
                                    DataRow[] dr = dtMappedValue.Select("MAPPEDTO='BASLOC'");
                                    if (dr.Count() > 0)
                                    {
                                        path = dr[0]["FORMATNAME"].ToString() + "\\" + StrVal;
                                    }

                                }
                                else
                                {
                                    path = StrVal;
                                    StrName1 = true;
                                }
                                ArrayList ALParamDS = new ArrayList();
                                ArrayList ALVal = new ArrayList();
                                ArrayList ALType = new ArrayList();
                                ArrayList ALTemp = new ArrayList();
                                ArrayList ALParamType = new ArrayList();
                                ArrayList ALSize = new ArrayList();
                                ALParamDS.Add("FOLDERPATH");//FOLDERPATH
                                ALVal.Add(path + "\\");
                                ALType.Add(1);//path
                                ALParamType.Add(SqlDbType.VarChar);
                                ALSize.Add(255);
                                if (StrName1)
                                {
                                    ALParamDS.Add("FOLDERID"); //FID
                                    ALVal.Add(System.IO.Path.GetFileName(BasicPath) + "\\");
                                    ALType.Add(1);
                                    ALParamType.Add(SqlDbType.Char);
                                    ALSize.Add(10);
                                }
                                else
                                {
                                    ALParamDS.Add("FOLDERID"); //FID
                                    ALVal.Add(DBNull.Value);
                                    ALType.Add(1);
                                    ALParamType.Add(SqlDbType.Char);
                                    ALSize.Add(10);
                                }


                                ALParamDS.Add("UID"); //UID
                                ALVal.Add(clsAppSetting.ApplicationSetting.UserID.ToString());
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.Char);
                                ALSize.Add(6);
                                ALParamDS.Add("FOLDERIDPATH"); //FIDPATH
                                ALVal.Add(DBNull.Value);
                                ALType.Add(2);
                                ALParamType.Add(SqlDbType.Char);
                                ALSize.Add(10);
                                // Here the names and the type entries for both property parameters
                                // are added together, and their values and sizes follow below in
                                // pairs.
                                ALParamDS.Add("PROPROPERTYIDS"); //PROPERTYIDS
                                ALParamDS.Add("PROPROPERTYVALS");
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.VarChar);
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.NVarChar);

                                if (ViewState["ProfileProperty"] != null)
                                {                                    
                                    dtF1 = (DataTable)ViewState["ProfileProperty"];


                                    if (dtF1.Rows[0]["ISEXTERNAL"].ToString() == "True")
                                    {
                                        DataTable dtPropValues = GetFileProfilePropertiesExternal();
                                        dtF1 = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, dtF1, ref dtPropValues);
                                    }
                                    else
                                        dtF1 = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtF1);

                                    if (dtF1.Rows.Count > 0)
                                    {
                                        string strProperties = string.Empty;
                                        foreach (DataRow row in dtF1.Rows)
                                        {
                                            // No ISLIVE filter on this path: every grid row
                                            // contributes its ID and its value.
                                            strProperties += row["PROPERTYID"].ToString() + "♠";
                                        }
                                        ALVal.Add(strProperties);
                                        ALSize.Add(strProperties.Length);

                                    }
                                    else
                                    {
                                        ALVal.Add(DBNull.Value);
                                        // Empty lists are sent as null with size 1000.
                                        ALSize.Add(1000);
                                    }

                                    if (dtF1.Rows.Count > 0)
                                    {
                                        string strProperties = string.Empty;
                                        string delimeter = string.Empty;
                                        foreach (DataRow row in dtF1.Rows)
                                        {
                                            if (row["ISEXTERNAL"].ToString() == "True")
                                            {
                                                if (row["DATATYPE"].ToString().ToUpper() == "DATE")
                                                {
                                                    if (row["PROPERTYVALUE"].ToString() != "")
                                                        strProperties += Common.String_to_Date(Convert.ToDateTime(row["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                                    else
                                                        strProperties += "♠";

                                                }
                                                else if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                                {
                                                    string ID = objdb.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                    if (ID == "-1" || ID == "")
                                                        ID = objdb.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();

                                                    if (ID != "-1" && ID != "")
                                                        strProperties += ID + "♠";
                                                    else
                                                        strProperties += "♠";
                                                }
                                                else
                                                    strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                            }
                                            else
                                            {
                                                if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                                {
                                                    ClsProfile UGP = new ClsProfile();
                                                    DataRow[] dr = UGP.getUserGroupProps(row["DYNAMIC_TAGS"].ToString()).Select("NAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                    if (dr.Count() > 0)
                                                        strProperties += dr[0]["ID"].ToString() + "♠";
                                                    else
                                                        strProperties += "♠";
                                                }
                                                else
                                                    strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                            }
                                            delimeter += "♠";
                                        }

                                        ALVal.Add(strProperties);
                                        ALSize.Add(strProperties.Length);
                                    }
                                    else
                                    {
                                        ALVal.Add(DBNull.Value);
                                        ALSize.Add(1000);
                                    }
                                }
                                else
                                {
                                    ALVal.Add(DBNull.Value);
                                    ALSize.Add(1000);
                                    ALVal.Add(DBNull.Value);
                                    ALSize.Add(1000);

                                }
                                ALParamDS.Add("PROFID");
                                // PROFID is the profile ID of the first property row, while
                                // SaveNormalFolder sends the cmbProfile value.
                                ALVal.Add(strProfileID);
                                ALType.Add(1);
                                ALParamType.Add(SqlDbType.VarChar);
                                ALSize.Add(6);
                                objdb.storeProcedureNonQuery("CREATEFOLDERPATH", ALParamDS, ALVal, ALType, ref ALTemp, ALParamType, ALSize);
                      
                                StrUpdatedStrPath = ALTemp[0].ToString();
                            }
                            else
                            {
                                // With no dynamic location, the last segment of the base location
                                // becomes the parent directly.
                                StrUpdatedStrPath = System.IO.Path.GetFileName(StrMappedBasicPath[0]);
                            }
                            strParentID = StrUpdatedStrPath;
                        }
                    }
                }
                // region handling of mapped folder end
                //IF NAME ALREADY EXISTS
                str = "";
                str = "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = '" + txtName.Text.Trim().ToUpper().Replace("'", "''") + "' AND FOLDERHEADER  " + (strParentID == "" ? " IS NULL" : " = '" + strParentID.Replace("'", "''") + "'") + " AND FOLDERDELETEFLAG <> 'Y'";
                // Same case-insensitive duplicate check as in SaveNormalFolder, run against the
                // possibly mapped parent.
                if (Convert.ToInt32(objdb.cmdExecuteScalar(str,false)) > 0)
                {
                    txtName.Focus();
                    Common.ShowMessage(Resources.Resource.strDVTitle, Common.GetMessage("A23") + " " + txtName.Text.Trim() + " " + Common.GetMessage("A7"));
                    return false;
                }
                //END
                str = "";
                // Top-level rows of the selected template; a template with none creates nothing
                // and the method still returns true.
                str = "SELECT * FROM FOLDERTEMPLATESTRUCTURE WHERE FTID ='" + (cmbTemplate.Value?.ToString().Replace("'", "''")) + "' AND FOLDERHEADER IS NULL";
                DataTable dttemplate = objdb.cmdDataTable(str);

                {
                // This block scopes the parameter lists, which are filled for one template row,
                // sent to NEWFOLDER and cleared before the next row.
                DataTable dtFolder = null;

                ArrayList ALParamDS = null;
                ArrayList ALVal = null;


                 ALParamDS = new ArrayList(); 
                ALVal = new ArrayList();  
           
                ArrayList ALType = new ArrayList(); 
                ArrayList ALTemp = new ArrayList();
                ArrayList ALParamType = new ArrayList();
                ArrayList ALSize = new ArrayList(); 


                // One pass per top-level template row, each producing one folder directly under
                // the parent.
                for (int i = 0; i <= dttemplate.Rows.Count - 1; i++)
                {
                    ALParamDS.Add("OPERATION");
                    ALVal.Add("IMPORT");
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(10);
                    
                 ALParamDS.Add("FOLDER_STATUS"); //FOLDER_STATUS
                    ALVal.Add("NEWFOLDER");
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(10);
                    ALParamDS.Add("SRCFID"); //SRCFID
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);

                 

                    ALParamDS.Add("UID"); //UID
                    ALVal.Add(clsAppSetting.ApplicationSetting.UserID);
                     
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(6);
                    ALParamDS.Add("FHEAD"); //FHEAD
                    // An empty parent is sent as null so the folder is created at the root.
                    if (strParentID == "")
                        ALVal.Add(DBNull.Value);
                    else
                        ALVal.Add(strParentID);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    ALParamDS.Add("FNAME"); //FNAME
                    ALVal.Add(txtName.Text);
                       
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALSize.Add(250);
                    ALParamDS.Add("FDESC"); //FDESC
                    ALVal.Add(txtDesc.Text);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALSize.Add(500);
                    ALParamDS.Add("SECTIONID");
                    if (DDLSection.Value == null || string.IsNullOrEmpty(DDLSection.Value.ToString()))
                        ALVal.Add(DBNull.Value);
                    else
                        ALVal.Add(DDLSection.Value);

                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    // The parent's settings row is fetched only when the template row inherits at
                    // least one of profile, security or audit; each setting below then takes
                    // either the parent's value or the template row's own.
                    if (Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTPROFILE"]) || Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTSECURITY"]) || Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTAUDIT"]))
                    {
                        dtFolder = objdb.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentID.Replace("'", "''") + "'");
                    }
                    ALParamDS.Add("SEID");
                    // dtFolder holds the parent row fetched just above whenever
                    // APPLYPARENTSECURITY is set.
                    if (Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTSECURITY"]))
                        ALVal.Add(dtFolder.Rows[0]["SECURITYID"].ToString());
                    else
                        ALVal.Add(dttemplate.Rows[i]["SECURITYID"].ToString());
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);

                    ALParamDS.Add("SEFLAG");
                    // SEFLAG is true on this path, with null rights and user values.
                    ALVal.Add(true);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("RIGHTVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("USERVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("PFID");
                    if (Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTPROFILE"]))
                        ALVal.Add(dtFolder.Rows[0]["PROFILEID"].ToString());
                    else
                        ALVal.Add(dttemplate.Rows[i]["PROFILEID"].ToString());

                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    ALParamDS.Add("PROFILEVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("DEFAULTVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("PFFLAG");
                    ALVal.Add(true);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("ATID");
                    if (Convert.ToBoolean(dttemplate.Rows[i]["APPLYPARENTAUDIT"]))
                        ALVal.Add(dtFolder.Rows[0]["AUDITID"].ToString());
                    else
                        ALVal.Add(dttemplate.Rows[i]["AUDITID"].ToString());

                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    ALParamDS.Add("ATFLAG");
                    ALVal.Add(true);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("AUDITVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);



                    // The template folder's settings give property IDs and order values, each
                    // joined with a trailing comma. Example: settings (P1, 1) and (P2, 2) give
                    // P1,P2, and 1,2, while no settings send null for both.
                    dtFolder = objdb.cmdDataTable("SELECT  FS.FOLDERID AS FOLTEMPLATEID,PROPERTYID,ORDERID,USERID FROM FOLDERTEMPLATESETTING  FS,FOLDERTEMPLATESTRUCTURE FF WHERE FF.FILEFOLDERID = FS.FOLDERID AND FF.FILEFOLDERID ='" + dttemplate.Rows[i]["FILEFOLDERID"].ToString() + "'");
                    string strPropIds = "";
                    string strPropIvalds = "";
                    for (int j = 0; j <= dtFolder.Rows.Count - 1; j++)
                    {
                        if (strPropIds == "")
                        {
                            strPropIds = dtFolder.Rows[j]["PROPERTYID"]?.ToString() + ",";
                            strPropIvalds = dtFolder.Rows[j]["ORDERID"]?.ToString() + ",";
                        }
                        else
                        {
                            strPropIds = strPropIds + dtFolder.Rows[j]["PROPERTYID"]?.ToString() + ",";
                            strPropIvalds = strPropIvalds + dtFolder.Rows[j]["ORDERID"]?.ToString() + ",";
                        }
                    }

                    ALParamDS.Add("PROPERTYVALUES");
                    if (strPropIds == "")
                        ALVal.Add(DBNull.Value);
                    else
                        ALVal.Add(strPropIds);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("ORDERINDEX");
                    if (strPropIvalds == "")
                        ALVal.Add(DBNull.Value);
                    else
                        ALVal.Add(strPropIvalds);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);

                    ALParamDS.Add("PROFILEID");
                    // cmbProfile must have a value here, since ToString is called on it directly.
                    ALVal.Add(cmbProfile.Value.ToString());
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(6);

                    ALParamDS.Add("PROPERTYIDS"); //PROPERTYIDS
                    ALParamDS.Add("PROPERTYVALS");
                    // The property lists are built as on the mapping path above, from a fresh read
                    // of the grid with every row included.
                    if (ViewState["ProfileProperty"] != null)
                    {
                        dtFolder = (DataTable)ViewState["ProfileProperty"];

                        if (dtFolder.Rows[0]["ISEXTERNAL"].ToString() == "True")
                        {
                            DataTable dtPropValues = GetFileProfilePropertiesExternal();
                            dtFolder = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, dtFolder, ref dtPropValues);
                        }
                        else
                            dtFolder = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, dtFolder);

                        if (dtFolder.Rows.Count > 0)
                        {
                            string strProperties = string.Empty;
                            foreach (DataRow row in dtFolder.Rows)
                            {
                                strProperties += row["PROPERTYID"].ToString() + "♠";
                            }
                            ALVal.Add(strProperties);
                        }
                        else
                        {
                            ALVal.Add(DBNull.Value);
                        }

                        if (dtFolder.Rows.Count > 0)
                        {
                            string strProperties = string.Empty;
                            string delimeter = string.Empty;
                            foreach (DataRow row in dtFolder.Rows)
                            {
                                if (row["ISEXTERNAL"].ToString() == "True")
                                {
                                    if (row["DATATYPE"].ToString().ToUpper() == "DATE")
                                    {
                                        if (row["PROPERTYVALUE"].ToString() != "")
                                            strProperties += Common.String_to_Date(Convert.ToDateTime(row["PROPERTYVALUE"].ToString().Trim())) + "♠";
                                        else
                                            strProperties += "♠";
                                    }
                                    else if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                    {
                                        string ID = objdb.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                        if (ID == "-1" || ID == "")
                                            ID = objdb.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();

                                        if (ID != "-1" && ID != "")
                                            strProperties += ID + "♠";
                                        else
                                            strProperties += "♠";
                                    }
                                    else
                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                }
                                else
                                {
                                    if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && row["PROPERTYVALUE"].ToString() != "")
                                    {
                                        ClsProfile UGP = new ClsProfile();
                                        DataRow[] dr = UGP.getUserGroupProps(row["DYNAMIC_TAGS"].ToString()).Select("NAME='" + row["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                        if (dr.Count() > 0)
                                            strProperties += dr[0]["ID"].ToString() + "♠";
                                        else
                                            strProperties += "♠";
                                    }
                                    else
                                        strProperties += row["PROPERTYVALUE"].ToString().Trim() + "♠";
                                }
                                delimeter += "♠";
                            }

                            ALVal.Add(strProperties);
                            ALSize.Add(1000);
                            ALSize.Add(strProperties.Length);
                        }
                        else
                        {
                            ALVal.Add(DBNull.Value);
                            ALSize.Add(1000);
                            ALSize.Add(1000);
                        }
                    }
                    else
                    {
                        ALVal.Add(DBNull.Value);
                        ALSize.Add(1000);
                        ALVal.Add(DBNull.Value);
                        ALSize.Add(1000);
                    }
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALParamDS.Add("CREATEDDATE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.DateTime);
                    ALSize.Add(8);
                    ALParamDS.Add("MODIFIEDDATE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.DateTime);
                    ALSize.Add(8);
                    ALParamDS.Add("ACCESSEDDATE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.DateTime);
                    ALSize.Add(8);
                    
                    ALParamDS.Add("FOLDERID");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(2);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    ALParamDS.Add("ICONID");
                    // IconId from the PerformSave argument is sent with SQL type Int.
                    ALVal.Add(IconId);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Int);
                    ALSize.Add(2);
                    ALParamDS.Add("ALERTFLAG");
                    ALVal.Add(false);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("ALERTNAME");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALSize.Add(250);
                    ALParamDS.Add("ALERTVALUE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1000);
                    ALParamDS.Add("FREQTYPE");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(20);
                    ALParamDS.Add("FREQDAY");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(10);
                    ALParamDS.Add("FREQTIME");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(10);
                    ALParamDS.Add("AUDITINHERIT");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("NOTES");
                    ALVal.Add(txtNotes.Text.Trim());
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    // The size is the trimmed length of the notes, so empty notes give size 0.
                    ALSize.Add(txtNotes.Text.Trim().Length);
                    ALParamDS.Add("COLSHOWTOALL");
                    ALVal.Add(1);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("FLAGID");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Int);
                    ALSize.Add(4);
                    ALParamDS.Add("WFID");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Char);
                    ALSize.Add(10);
                    ALParamDS.Add("DISPLAYPROFILE");
                    ALVal.Add(0);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.Bit);
                    ALSize.Add(1);
                    ALParamDS.Add("STARTFROM");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.VarChar);
                    ALSize.Add(1);
                    ALParamDS.Add("DOCID");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALSize.Add(1);
                    ALParamDS.Add("USEREMAIL");
                    ALVal.Add(DBNull.Value);
                    ALType.Add(1);
                    ALParamType.Add(SqlDbType.NVarChar);
                    ALSize.Add(1);
                    // NEWFOLDER returns the new folder's ID in ALTemp[0], read as str1 just below.
                    objdb.storeProcedureNonQuery("NEWFOLDER", ALParamDS, ALVal, ALType, ref ALTemp, ALParamType, ALSize);
                    {
                        // withBlock20 is the same connection under another name.
                        var withBlock20 = objdb;
                        str1 = ALTemp[0].ToString();
                        // All six lists are cleared so the following procedure calls, and the next
                        // template row, start from empty lists.
                        ALParamDS.Clear();
                        ALVal.Clear();
                        ALType.Clear();
                        ALTemp.Clear();
                        ALParamType.Clear();
                        ALSize.Clear();
                        ALParamDS.Add("FILEFOLDERID");
                        ALVal.Add(str1);
                        ALParamDS.Add("FILEFOLDERTEMPLATEID");
                        ALVal.Add(dttemplate.Rows[i]["FILEFOLDERID"].ToString());
                        // NEW_FOLDERTEMPLATEASSIGN links the new folder to the template row it was
                        // built from.
                        withBlock20.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", ALParamDS, ALVal);
                        ALParamDS.Clear();
                        ALVal.Clear();
                        // A template row with a RESTRICTIONID gives the new folder a cabinet
                        // restriction with that template and icon, the same kind of restriction
                        // Page_Load reads to force template mode.
                        if (!string.IsNullOrEmpty(dttemplate.Rows[i]["RESTRICTIONID"].ToString()))
                        {
                            ALParamDS.Add("FOLDERID");
                            ALVal.Add(str1);
                            ALParamDS.Add("TEMPLATEID");
                            ALVal.Add(dttemplate.Rows[i]["RESTRICTIONID"]);
                            ALParamDS.Add("ICONID");
                            ALVal.Add(dttemplate.Rows[i]["RESTRICTIONICONID"]);
                            withBlock20.storeProcedureNonQuery("ADDCABINETRESTRICTION", ALParamDS, ALVal);
                            ALParamDS.Clear();
                            ALVal.Clear();
                        }
                        // The children of this template row are created under the new folder,
                        // recursively.
                        InsertTemplateSubFolder(dttemplate.Rows[i]["FILEFOLDERID"].ToString(), str1);
                    }
                }
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
               
            }
        }

        /// <summary>
        /// Recreates the children of template row strFileFolderId under the real folder
        /// strParentFolderID, in FILEFOLDERID order. Rows whose ID starts with TF become files
        /// through NEWFILE, with document, thumbnail and hash built from FILECONTENT; all other
        /// rows become folders through NEWFOLDER and the method calls itself for them, so the
        /// created depth follows the template. Each created item is linked to its template row, and
        /// any error is rethrown so ImportFromFolderTemplate reports it and PerformSave can roll
        /// back.
        /// </summary>
        private void InsertTemplateSubFolder(string strFileFolderId, string  strParentFolderID)
        {
            DataTable dt = null;
            try
            {

                ArrayList ALParamDS = null;
                ArrayList ALVal = null;
                ALParamDS = new ArrayList();
                ALVal = new ArrayList();
                ArrayList ALType = new ArrayList();
                ArrayList ALTemp = new ArrayList();
                ArrayList ALParamType = new ArrayList();
                ArrayList ALSize = new ArrayList();
                DataTable dtFolderStructure = null;

                // Children are all template rows whose FOLDERHEADER is the given template row ID.
                dtFolderStructure = objdb.cmdDataTable("SELECT * FROM FOLDERTEMPLATESTRUCTURE WHERE FOLDERHEADER ='" + strFileFolderId + "' ORDER BY FILEFOLDERID");
                for (int i = 0; i <= dtFolderStructure.Rows.Count - 1; i++)
                {                                        
                    // A TF prefix marks a file row; every other row is treated as a folder.
                    if (dtFolderStructure.Rows[i]["FILEFOLDERID"].ToString().StartsWith("TF"))
                    {
                        ALParamDS.Add("OPERATION");
                        ALVal.Add("IMPORT");
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("FILE_STATUS");
                        ALVal.Add("NEWFILE");
                        // The file parameters start like the folder ones but use FILE_STATUS,
                        // SRCFLID and FID, the target folder.
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("SRCFLID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("FID");
                        ALVal.Add(strParentFolderID);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("FNAME");
                        ALVal.Add(dtFolderStructure.Rows[i]["FILEFOLDERNAME"]);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(255);
                        ALParamDS.Add("FDESC");
                   
                        ALVal.Add(dtFolderStructure.Rows[i]["FOLDERDESC"]);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(500);

                        // The stored bytes are written to a temp file named with a GUID plus the
                        // template file name, so the thumbnail routine can read from a path; the
                        // cast needs FILECONTENT to be a byte array.
                        string strTempFile = Path.GetTempPath() + Guid.NewGuid().ToString("N") + "_" + dtFolderStructure.Rows[i]["FILEFOLDERNAME"].ToString();
                        File.WriteAllBytes(strTempFile, (Byte[])dtFolderStructure.Rows[i]["FILECONTENT"]);
                        File.SetAttributes(strTempFile, FileAttributes.Normal);

                        Byte[] DOCUMENT = null;
                       
                        // The document bytes sent to NEWFILE are read back from that temp file.
                        DOCUMENT = Common.GetBytesFromFile(strTempFile);
                        ALParamDS.Add("DOCUMENT");
                        ALVal.Add(DOCUMENT);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarBinary);
                        // The byte count is used both as the DOCUMENT parameter size and as the
                        // FSIZE value, with 0 when no bytes were read.
                        long fsize = 0;
                        if (DOCUMENT != null)
                        {
                            fsize = DOCUMENT.Length;
                        }
                        else
                        {
                            fsize = 0;
                        }

                        ALSize.Add(fsize);

                        ALParamDS.Add("FSIZE");
                        ALVal.Add(fsize);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Float);
                        ALSize.Add(8);
                        ALParamDS.Add("UID");
                        ALVal.Add(clsAppSetting.ApplicationSetting.UserID);

                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(6);
                        ALParamDS.Add("VERNOTE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(255);
                        ALParamDS.Add("THUMBNAIL");
                        Double thumbSize = 0;
                        int? nullable = 0;
                        // The thumbnail is made at 170 by 220; nullable receives a page count,
                        // which becomes PAGECOUNT, or null when it comes back without a value.
                        Byte[] ThumbnailImage = Common.CreateThumbnailNew(strTempFile, 170, 220, ref nullable, 1);
                        // The temp file is removed right after the thumbnail is made, before the
                        // NEWFILE call.
                        File.Delete(strTempFile);
                        if (ThumbnailImage != null)
                        {
                            ALVal.Add(ThumbnailImage);
                            if ((object)ThumbnailImage != DBNull.Value)
                            {
                                thumbSize = ThumbnailImage.Length;
                            }
                            else
                            {
                                thumbSize = 0;
                            }
                        }
                        else
                        {
                            ALVal.Add(DBNull.Value);
                            thumbSize = 0;
                        }
                       
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarBinary);
                        // The thumbnail parameter's size is its byte length, or 0 when no
                        // thumbnail was made.
                        ALSize.Add(thumbSize);
                        ALParamDS.Add("NOTES");
                        ALVal.Add(dtFolderStructure.Rows[i]["NOTES"]);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(dtFolderStructure.Rows[i]["NOTES"].ToString().Length);
                        ALParamDS.Add("LINKTO");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("PAGECOUNT");
                        if (!nullable.HasValue)
                            ALVal.Add(DBNull.Value);
                        else
                            ALVal.Add(nullable);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Int);
                        ALSize.Add(4);
                        ALParamDS.Add("OCRFLAG");
                        ALVal.Add(0);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.SmallInt);
                        ALSize.Add(2);
                        ALParamDS.Add("SECTIONID");
                        // Files are sent with an empty section text rather than null.
                        ALVal.Add("");
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        // The parent folder's settings row is fetched only when the template row
                        // inherits profile, security or audit; dt is reused for other queries
                        // further down.
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTPROFILE"]) || Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTSECURITY"]) || Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTAUDIT"]))
                        {
                            dt = objdb.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID + "'");
                        }
                        ALParamDS.Add("SEID");
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTSECURITY"]))
                            ALVal.Add(dt.Rows[0]["SECURITYID"].ToString());
                        else
                            ALVal.Add(dtFolderStructure.Rows[i]["SECURITYID"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("ATID");
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTAUDIT"]))
                            ALVal.Add(dt.Rows[0]["AUDITID"].ToString());
                        else
                            ALVal.Add(dtFolderStructure.Rows[i]["AUDITID"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("USERPROFILEDECISION");
                        ALVal.Add(1);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        // Property IDs of the default profile template for the parent folder's
                        // profile, each with a null value; these become the new file's property
                        // list.
                        dt = objdb.cmdDataTable("SELECT PROPERTYID,PROFILEID,NULL PROPERTYVALUE  FROM PROFILEPROPERTIES " +
                                "WHERE PROFILEID=( SELECT PROFILEID FROM PROFILETEMPLATE  " +
                                "WHERE PROFTEMPID=(SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID + "') AND DEFAULTPROFILE=1)");
                        DataRow[] dr;
                        if (ViewState["ProfileProperty"] != null)
                        {
                            // Inherited rows from the form's property table supply values for
                            // matching property IDs whose default value is empty.
                            dr = ((DataTable)ViewState["ProfileProperty"]).Select("INHERITED='True'");
                        }
                        else
                        {
                            dr = new DataRow[0];
                        }
                        string PropIds = "";
                        string PropValues = "";
                        string strOldPropVals = string.Empty; //for old property values
                        bool blnFoundInParentFolder = false;
                        if (dt.Rows.Count > 0)
                        {
                            // Each property adds its ID plus a comma and its value plus ♠, while
                            // strOldPropVals gains one ♠ per property. Example: P1 and P2 with no
                            // inherited match give P1,P2, and ♠♠, which equals strOldPropVals, so
                            // PROPERTYVALS is sent as null.
                            for (int j = 0; j <= dt.Rows.Count - 1; j++)
                            {
                                //For PropIds
                                if (string.IsNullOrEmpty(PropIds))
                                {
                                    PropIds = dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                    if (dr.Count() == 0)
                                    {
                                        PropValues = dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                    }
                                    else
                                    {
                                        // For each inherited row with the same property ID: an
                                        // empty default takes the inherited value, converted with
                                        // String_to_Date for DATE properties, and a non-empty
                                        // default is kept; a property with no matching inherited
                                        // row keeps its default.
                                        blnFoundInParentFolder = false;
                                        foreach (DataRow drTemp in dr)
                                        {
                                            if (dt.Rows[j]["PROPERTYID"].ToString() == drTemp["PROPERTYID"].ToString())
                                            {
                                                if (blnFoundInParentFolder)
                                                {
                                                    PropIds = PropIds + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                                }
                                                if (string.IsNullOrEmpty(dt.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (drTemp["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(drTemp["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtTemp;
                                                            // TryParse leaves DateTime.MinValue when the text
                                                            // does not parse, and that value is what gets
                                                            // converted.
                                                            DateTime.TryParse(drTemp["PROPERTYVALUE"].ToString(), out dtTemp);
                                                            PropValues = Common.String_to_Date(dtTemp).ToString() + "♠";
                                                        }
                                                        else
                                                            PropValues = (drTemp["PROPERTYVALUE"])?.ToString() + "♠";

                                                    }
                                                    else
                                                        PropValues = (drTemp["PROPERTYVALUE"])?.ToString() + "♠";

                                                    blnFoundInParentFolder = true;
                                                }
                                                else
                                                {
                                                    PropValues = (dt.Rows[j]["PROPERTYVALUE"])?.ToString() + "♠";
                                                    blnFoundInParentFolder = true;
                                                }

                                            }
                                        }
                                        if (!blnFoundInParentFolder)
                                            PropValues = (dt.Rows[j]["PROPERTYVALUE"])?.ToString() + "♠";
                                    }
                                    strOldPropVals = "♠";
                                }
                                else
                                {
                                    //For PropIds
                                    PropIds = PropIds + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                    if (dr.Count() == 0)
                                    {
                                        PropValues = PropValues + dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                    }
                                    else
                                    {
                                        blnFoundInParentFolder = false;
                                        foreach (DataRow drTemp in dr)
                                        {
                                            if (dt.Rows[j]["PROPERTYID"].ToString() == drTemp["PROPERTYID"].ToString())
                                            {
                                                if (blnFoundInParentFolder)
                                                {
                                                    PropIds = PropIds + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                                }
                                                if (string.IsNullOrEmpty(dt.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (drTemp["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(drTemp["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtTemp;
                                                            DateTime.TryParse(drTemp["PROPERTYVALUE"].ToString(), out dtTemp);
                                                            PropValues = PropValues + GalbeRio.ModMain.String_to_Date(dtTemp).ToString() + "♠";
                                                        }
                                                        else
                                                            PropValues = PropValues + drTemp["PROPERTYVALUE"]?.ToString() + "♠";
                                                    }
                                                    else
                                                        PropValues = PropValues + (drTemp["PROPERTYVALUE"])?.ToString() + "♠";

                                                    blnFoundInParentFolder = true;
                                                }
                                                else
                                                {
                                                    PropValues = PropValues + (dt.Rows[j]["PROPERTYVALUE"].ToString()) + "♠";
                                                    blnFoundInParentFolder = true;
                                                }

                                            }
                                        }
                                        if (!blnFoundInParentFolder)
                                            PropValues = PropValues + (dt.Rows[j]["PROPERTYVALUE"].ToString()) + "♠";
                                    }
                                    strOldPropVals = strOldPropVals + "♠";
                                }
                            }
                        }


                        ALParamDS.Add("PROFILEID");
                        // The profile ID comes from the first default property row, or null when
                        // the parent's default profile has no properties.
                        if (dt.Rows.Count > 0)
                            ALVal.Add(dt.Rows[0]["PROFILEID"].ToString());
                        else
                            ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(6);
                        ALParamDS.Add("PROPERTYIDS");
                        if (PropIds != "")
                            ALVal.Add(PropIds);
                        else
                            ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("PROPERTYVALS");
                        // When every value is empty, the value string equals the run of separators
                        // in strOldPropVals and PROPERTYVALS is sent as null.
                        if (strOldPropVals == PropValues)
                        {
                            ALVal.Add(DBNull.Value);
                            ALSize.Add(1000);
                        }
                        else
                        {
                            ALVal.Add(PropValues);
                            ALSize.Add(PropValues.Length);
                        }

                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALParamDS.Add("CREATEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("MODIFIEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("ACCESSEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        // FILEID has type code 3; the new file's ID is read from ALTemp[0] after
                        // NEWFILE runs.
                        ALParamDS.Add("FILEID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(3);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("DOCUMENTTYPE");
                        ALVal.Add("0");
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(1);
                        ALParamDS.Add("BASEDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("DISPOSITIONDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("SERIESID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("CUSTFIELDIDS");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(0);
                        ALParamDS.Add("CUSTFIElDVALUES");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(0);
                        ALParamDS.Add("HOLDTYPE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(0);
                        ALParamDS.Add("HOLDREASON");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(0);

                        ALParamDS.Add("VOLUME");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Float);
                        ALSize.Add(0);

                        ALParamDS.Add("FLAGID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Int);
                        ALSize.Add(4);
                        ALParamDS.Add("WFID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("HASHCODEB");
                        // The extension is taken twice and upper-cased; for a name like report.msg
                        // both calls give .msg, so .MSG and .EML can be matched.
                        string fileext = System.IO.Path.GetExtension(Path.GetExtension(dtFolderStructure.Rows[i]["FILEFOLDERNAME"].ToString())).ToUpper();
                        // Mail files are hashed by the message ID that Common.GetMsgId extracts,
                        // other files by their full content; either hash goes to HASHCODEB as
                        // Binary of size 8.
                        if (fileext == ".MSG" || fileext == ".EML")
                        {
                            string msgId = Common.GetMsgId(DOCUMENT, fileext);
                            byte[] Hashval = ModMain.GetHash(ref msgId);
                            ALVal.Add(Hashval);
                        }
                        else
                        {
                            byte[] Hashval = ModMain.GetHash(ref DOCUMENT);
                            ALVal.Add(Hashval);
                        }
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Binary);
                        ALSize.Add(8);

                        objdb.storeProcedureNonQuery("NEWFILE", ALParamDS, ALVal, ALType, ref ALTemp, ALParamType, ALSize);
                        // The new file's ID links it to its template row, after which the lists
                        // are cleared for the next child.
                        string FN = ALTemp[0].ToString();
                        ALParamDS.Clear();
                        ALVal.Clear();
                        ALType.Clear();
                        ALTemp.Clear();
                        ALParamType.Clear();
                        ALSize.Clear();
                        ALParamDS.Add("FILEFOLDERID");
                        ALVal.Add(FN);
                        ALParamDS.Add("FILEFOLDERTEMPLATEID");
                        ALVal.Add(dtFolderStructure.Rows[i]["FILEFOLDERID"].ToString());
                        objdb.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", ALParamDS, ALVal);
                        ALParamDS.Clear();
                        ALVal.Clear();
                    }
                    else
                    {
                        // Folder children use the same NEWFOLDER parameter set as top-level
                        // template folders, except that the section is null, the icon comes from
                        // the row's ACTUALICON, and the profile and property lists come from the
                        // parent's default profile template as for files.
                        ALParamDS.Add("OPERATION");
                        ALVal.Add("IMPORT");
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("FOLDER_STATUS"); //FOLDER_STATUS
                        ALVal.Add("NEWFOLDER");
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("SRCFID"); //SRCFID
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("UID"); //UID
                        ALVal.Add(clsAppSetting.ApplicationSetting.UserID);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(6);
                        ALParamDS.Add("FHEAD"); //FHEAD
                        // The target folder is sent as the parent directly; it is never empty here
                        // because it was created by the caller.
                        ALVal.Add(strParentFolderID);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("FNAME"); //FNAME
                        ALVal.Add(dtFolderStructure.Rows[i]["FILEFOLDERNAME"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(500);
                        ALParamDS.Add("FDESC"); //FDESC
                        ALVal.Add(dtFolderStructure.Rows[i]["FOLDERDESC"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(500);
                        ALParamDS.Add("SECTIONID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        // Same optional parent lookup as for files; each of security, profile and
                        // audit below then takes the parent's value or the template row's own.
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTPROFILE"]) || Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTSECURITY"]) || Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTAUDIT"]))
                        {
                            dt = objdb.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID + "'");
                        }
                        ALParamDS.Add("SEID");
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTSECURITY"]))
                            ALVal.Add(dt.Rows[0]["SECURITYID"].ToString());
                        else
                            ALVal.Add(dtFolderStructure.Rows[i]["SECURITYID"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);

                        ALParamDS.Add("SEFLAG");
                        ALVal.Add(true);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("RIGHTVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("USERVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("PFID");
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTPROFILE"]))
                            ALVal.Add(dt.Rows[0]["PROFILEID"].ToString());
                        else
                            ALVal.Add(dtFolderStructure.Rows[i]["PROFILEID"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("PROFILEVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("DEFAULTVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("PFFLAG");
                        ALVal.Add(true);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("ATID");
                        if (Convert.ToBoolean(dtFolderStructure.Rows[i]["APPLYPARENTAUDIT"]))
                            ALVal.Add(dt.Rows[0]["AUDITID"].ToString());
                        else
                            ALVal.Add(dtFolderStructure.Rows[i]["AUDITID"].ToString());
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("ATFLAG");
                        ALVal.Add(true);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("AUDITVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        // The template folder's settings give comma-joined property IDs and order
                        // values, as for top-level folders.
                        dt = objdb.cmdDataTable("SELECT  FS.FOLDERID AS FOLTEMPLATEID,PROPERTYID,ORDERID,USERID FROM FOLDERTEMPLATESETTING FS,  FOLDERTEMPLATESTRUCTURE FF WHERE FF.FILEFOLDERID = FS.FOLDERID AND FF.FILEFOLDERID ='" + dtFolderStructure.Rows[i]["FILEFOLDERID"].ToString() + "'");
                        string strPropIds = "";
                        string strPropIvalds = "";
                        for (int j = 0; j <= dt.Rows.Count - 1; j++)
                        {
                            if (strPropIds == "")
                            {
                                strPropIds = dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                strPropIvalds = dt.Rows[j]["ORDERID"]?.ToString() + ",";
                            }
                            else
                            {
                                strPropIds = strPropIds + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                strPropIvalds = strPropIvalds + dt.Rows[j]["ORDERID"]?.ToString() + ",";
                            }
                        }

                        ALParamDS.Add("PROPERTYVALUES");
                        if (strPropIds == "")
                            ALVal.Add(DBNull.Value);
                        else
                            ALVal.Add(strPropIds);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("ORDERINDEX");
                        if (strPropIvalds == "")
                            ALVal.Add(DBNull.Value);
                        else
                            ALVal.Add(strPropIvalds);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);

                        // dt is reused in turn for the parent row, the template settings and now
                        // the default profile properties; the parent row has already been used by
                        // this point.
                        dt = objdb.cmdDataTable("SELECT PROPERTYID,PROFILEID,NULL PROPERTYVALUE  FROM PROFILEPROPERTIES " +
                                "WHERE PROFILEID=( SELECT PROFILEID FROM PROFILETEMPLATE  " +
                                "WHERE PROFTEMPID=(SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID + "') AND DEFAULTPROFILE=1)");
                        DataRow[] dr;
                        if (ViewState["ProfileProperty"] != null)
                        {
                            dr = ((DataTable)ViewState["ProfileProperty"]).Select("INHERITED='True'");
                        }
                        else
                        {
                            dr = new DataRow[0];
                        }
                        string strData = "";
                        string PropValues = "";

                        string strOldPropVals = string.Empty;
                        bool blnFoundInParentFolder = false;
                        if (dt.Rows.Count > 0)
                        {
                            for (int j = 0; j <= dt.Rows.Count - 1; j++)
                            {
                                if (string.IsNullOrEmpty(strData))
                                {
                                    // strData plays the role PropIds plays for files, with the
                                    // same inherited-value rules for each property.
                                    strData = dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                    if (dr.Count() == 0)
                                    {
                                        PropValues = dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                    }
                                    else
                                    {
                                        blnFoundInParentFolder = false;
                                        foreach (DataRow drTemp in dr)
                                        {
                                            if (dt.Rows[j]["PROPERTYID"].ToString() == drTemp["PROPERTYID"].ToString())
                                            {
                                                if (blnFoundInParentFolder)
                                                {
                                                    strData = strData + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                                }
                                                if (string.IsNullOrEmpty(dt.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (drTemp["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(drTemp["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtTemp;
                                                            DateTime.TryParse(drTemp["PROPERTYVALUE"].ToString(), out dtTemp);
                                                            PropValues = GalbeRio.ModMain.String_to_Date(dtTemp).ToString() + "♠";
                                                        }
                                                        else
                                                            PropValues = drTemp["PROPERTYVALUE"]?.ToString() + "♠";

                                                    }
                                                    else
                                                        PropValues = drTemp["PROPERTYVALUE"]?.ToString() + "♠";
                                                    blnFoundInParentFolder = true;
                                                }
                                                else
                                                {
                                                    PropValues = dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                                    blnFoundInParentFolder = true;
                                                }

                                            }
                                        }
                                        if (!blnFoundInParentFolder)
                                            PropValues = dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                    }
                                    strOldPropVals = "♠";
                                }
                                else
                                {
                                    strData = strData + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                    if (dr.Count() == 0)
                                    {
                                        PropValues = PropValues + dt.Rows[j]["PROPERTYVALUE"]?.ToString() + "♠";
                                    }
                                    else
                                    {
                                        blnFoundInParentFolder = false;
                                        foreach (DataRow drTemp in dr)
                                        {
                                            if (dt.Rows[j]["PROPERTYID"].ToString() == drTemp["PROPERTYID"].ToString())
                                            {
                                                if (blnFoundInParentFolder)
                                                {
                                                    strData = strData + dt.Rows[j]["PROPERTYID"]?.ToString() + ",";
                                                }
                                                if (string.IsNullOrEmpty(dt.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (drTemp["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(drTemp["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtTemp;
                                                            DateTime.TryParse(drTemp["PROPERTYVALUE"].ToString(), out dtTemp);
                                                            PropValues = PropValues + GalbeRio.ModMain.String_to_Date(dtTemp).ToString() + "♠";
                                                        }
                                                        else
                                                            PropValues = PropValues + drTemp["PROPERTYVALUE"]?.ToString() + "♠";
                                                    }
                                                    else
                                                        PropValues = PropValues + drTemp["PROPERTYVALUE"]?.ToString() + "♠";
                                                    blnFoundInParentFolder = true;
                                                }
                                                else
                                                {
                                                    PropValues = PropValues + (dt.Rows[j]["PROPERTYVALUE"].ToString()) + "♠";
                                                    blnFoundInParentFolder = true;
                                                }


                                            }
                                        }
                                        if (!blnFoundInParentFolder)
                                            PropValues = PropValues + (dt.Rows[j]["PROPERTYVALUE"].ToString()) + "♠";
                                    }
                                    strOldPropVals = strOldPropVals + "♠";
                                }
                            }
                        }


                        ALParamDS.Add("PROFILEID");
                        if (dt.Rows.Count > 0)
                            ALVal.Add(dt.Rows[0]["PROFILEID"].ToString());
                        else
                            ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(6);
                        ALParamDS.Add("PROPERTYIDS");
                        if (strData != "")
                            ALVal.Add(strData);
                        else
                            ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("PROPERTYVALS");
                        // All-empty values again send PROPERTYVALS as null.
                        if (strOldPropVals == PropValues)
                        {
                            ALVal.Add(DBNull.Value);
                            ALSize.Add(1000);
                        }
                        else
                        {
                            ALVal.Add(PropValues);
                            ALSize.Add(PropValues.Length);
                        }

                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALParamDS.Add("CREATEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("MODIFIEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        ALParamDS.Add("ACCESSEDDATE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.DateTime);
                        ALSize.Add(8);
                        
                        ALParamDS.Add("FOLDERID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(2);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("ICONID");
                        // The child folder's icon comes from its template row, not from the icon
                        // chosen on the form.
                        ALVal.Add(dtFolderStructure.Rows[i]["ACTUALICON"]);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Int);
                        ALSize.Add(2);
                        ALParamDS.Add("ALERTFLAG");
                        ALVal.Add(false);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("ALERTNAME");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(250);
                        ALParamDS.Add("ALERTVALUE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1000);
                        ALParamDS.Add("FREQTYPE");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(20);
                        ALParamDS.Add("FREQDAY");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("FREQTIME");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(10);
                        ALParamDS.Add("AUDITINHERIT");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("NOTES");
                        ALVal.Add(dtFolderStructure.Rows[i]["NOTES"]);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(dtFolderStructure.Rows[i]["NOTES"].ToString().Length);
                        ALParamDS.Add("COLSHOWTOALL");
                        ALVal.Add(1);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("FLAGID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Int);
                        ALSize.Add(4);
                        ALParamDS.Add("WFID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Char);
                        ALSize.Add(10);
                        ALParamDS.Add("DISPLAYPROFILE");
                        ALVal.Add(0);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.Bit);
                        ALSize.Add(1);
                        ALParamDS.Add("STARTFROM");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.VarChar);
                        ALSize.Add(1);
                        ALParamDS.Add("DOCID");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(1);
                        ALParamDS.Add("USEREMAIL");
                        ALVal.Add(DBNull.Value);
                        ALType.Add(1);
                        ALParamType.Add(SqlDbType.NVarChar);
                        ALSize.Add(1);

                        objdb.storeProcedureNonQuery("NEWFOLDER", ALParamDS, ALVal, ALType, ref ALTemp, ALParamType, ALSize);

                        // The new child folder's ID, used for the template link, any restriction
                        // and the recursive call below.
                        string str1 = ALTemp[0].ToString();
                        ALParamDS.Clear();
                        ALVal.Clear();
                        ALType.Clear();
                        ALTemp.Clear();
                        ALParamType.Clear();
                        ALSize.Clear();
                        ALParamDS.Add("FILEFOLDERID");
                        ALVal.Add(str1);
                        ALParamDS.Add("FILEFOLDERTEMPLATEID");
                        ALVal.Add(dtFolderStructure.Rows[i]["FILEFOLDERID"].ToString());
                        objdb.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", ALParamDS, ALVal);
                        ALParamDS.Clear();
                        ALVal.Clear();
                        // A child row with a RESTRICTIONID gets the same cabinet restriction
                        // handling as top-level rows.
                        if (!string.IsNullOrEmpty(dtFolderStructure.Rows[i]["RESTRICTIONID"].ToString()))
                        {
                            ALParamDS.Add("FOLDERID");
                            ALVal.Add(str1);
                            ALParamDS.Add("TEMPLATEID");
                            ALVal.Add(dtFolderStructure.Rows[i]["RESTRICTIONID"]);
                            ALParamDS.Add("ICONID");
                            ALVal.Add(dtFolderStructure.Rows[i]["RESTRICTIONICONID"]);
                            objdb.storeProcedureNonQuery("ADDCABINETRESTRICTION", ALParamDS, ALVal);
                            ALParamDS.Clear();
                            ALVal.Clear();
                        }
                        // Recurses into this template row's own children under the folder just
                        // created.
                        this.InsertTemplateSubFolder(dtFolderStructure.Rows[i]["FILEFOLDERID"].ToString(), str1);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are rethrown unchanged to ImportFromFolderTemplate, which reports them
                // and returns false.
                throw;
            }
        }

        /// <summary>
        /// Builds the editing controls of each data row through ClsProfile, with
        /// CurProfilePropertyValues as the value lists; external profiles also get the external
        /// values table, the lookup set, the current property table and the static-value flag from
        /// this request. Header and footer rows are left alone.
        /// </summary>
        protected void GrdProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                // Only for data rows.
                ClsProfile objProf = new ClsProfile();
                objProf.blnShowDynProp = true;
                objProf.blnFillInherited = true;
                objProf.blndynamicfilename = true;
                // Users whose ID starts with EU are marked as external for row building.
                if (clsAppSetting.ApplicationSetting.UserID.ToString().StartsWith("EU"))
                    objProf.ExternalUser = true;
                // Compared with the exact text False, so any other content, including empty, takes
                // the external path.
                if (ExternalProfile.Value == "False")
                    objProf.CreateProfilePropertyGridRow(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), this.CurProfilePropertyValues);
                else
                {
                    string strDS = GrdProfileProps.DataSource.ToString();
                    DataTable dtPropValues = GetFileProfilePropertiesExternal();
                    DataSet lkpDS = GetExternal_DS();

                    // A missing lookup set is replaced by an empty DataSet, passed by reference,
                    // but not stored back in ViewState here.
                    if (lkpDS == null)
                        lkpDS = new DataSet();

                    DataTable dtPropDS = GetFileProfileProperties();

                    objProf.CreateProfilePropertyGridRow_External(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), this.CurProfilePropertyValues, dtPropValues, ref lkpDS, dtPropDS, blnNewStaticValAdded);
                }

            }
        }

        /// <summary>
        /// Loads the grid from an existing file or folder's stored values instead of a profile,
        /// setting the external flag, the value lists and the lock state of the name and
        /// description boxes from the returned tables; notes are not locked on this path. DS2[0]
        /// needs at least one row, or Rows[0] throws and the error is shown.
        /// </summary>
        void ShowFolderProperties(string FID)
        {
            try
            {

                ClsProfile objProf = new ClsProfile() { blnShowDynProp = true, blnFillInherited = true, blndynamicfilename = true };
                DataTable[] DS2 = objProf.GetFileFolderProfilePropertiesDBValues(FID);
                if (DS2[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                    ExternalProfile.Value = "True";
                else
                    ExternalProfile.Value = "False";
                CurProfilePropertyValues = DS2[1];
                bool nameflag = false;
                bool notesflag = false;
                bool descriptionflag = false;

                // setLocked_filenamedescnote reads the last returned table and sets each flag by
                // reference; each flag then becomes the ClientEnabled state of its text box.
                objProf.setLocked_filenamedescnote(ref nameflag, ref descriptionflag, ref notesflag, DS2[DS2.Length - 1]);

                txtName.ClientEnabled = nameflag;
                txtDesc.ClientEnabled = descriptionflag;

                GrdProfileProps.DataSource = DS2[0];
                // The table is stored in ViewState and bound before it is disposed.
                ViewState["ProfileProperty"] = DS2[0];
                GrdProfileProps.DataBind();
                DS2[0].Dispose();
                DS2[1].Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Page method called from the browser to check one value; the result has two ♠-separated
        /// parts. The first is TRUE, the error text from ValidateMask, or FALSE when no mask is
        /// set; the second is TRUE, a duplicate message, or FALSE when uniqueness is not required.
        /// Example: a value that passes its mask, with unqval TRUE and no duplicate reported, gives
        /// TRUE♠TRUE.
        /// </summary>
        [System.Web.Services.WebMethod()]
        public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
        {
            string result = "";
            ClsProfile MV = new ClsProfile() { blnShowDynProp = true, blnFillInherited = true, blndynamicfilename = true, strfilefolderid = "" };

            if (mask != "")
            {
                // Backslashes in the mask arrive as ♠ and are turned back here; masks are checked
                // in the en-US culture whatever LNCulture is set to.
                mask = mask.Replace("♠", "\\");
                if (MV.ValidateMask(strval, mask, System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), masktype) == false)
                {
                    result = MV.STRERRORSTRING;
                }
                else
                {
                    result = "TRUE";
                }
            }
            else
            {
                result = "FALSE";
            }

            // unqval is compared case-insensitively, so true and TRUE both turn on the uniqueness
            // check.
            if (unqval.ToUpper() == "TRUE")
            {

                // A false result from CheckUniqueVal is reported as TRUE, and a true result as the
                // duplicate message.
                if (MV.CheckUniqueVal(prop, strval) == false)
                {
                    result = result + "♠TRUE";
                }
                else
                {
                    result = result + "♠Duplicate values are not allowed";
                }
            }
            else
            {
                result = result + "♠FALSE";
            }


            return result;
        }

        /// <summary>
        /// Loads the grid for a profile under the parent folder: clears any old external lookup
        /// set, sets ExternalProfile from the first row, stores a copy of DS2[2] as external values
        /// when external, fills ViewState and binds. It then publishes mask rules as PropDS and
        /// mapping rows as PropMap in hfPropDS, locks name, description and notes per the mapping,
        /// and fills each with its mapped value when that value is not empty. Errors are shown and
        /// leave the grid as it was.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID)
        {
            try
            {
                DataSet ds = GetExternal_DS();
                if (ds != null)
                {
                    // The old lookup set is emptied and stored again rather than removed, so later
                    // readers get an empty DataSet instead of null.
                    ds.Clear();
                    ds.Tables.Clear();
                    SetExternal_DS(ds);
                }
                ClsProfile objProf = new ClsProfile() { blnShowDynProp = true, blnFillInherited = true, blndynamicfilename = true };
                DataTable[] DS2 = objProf.GetProfilePropertiesDBValues(PROFILEID, ParentID, true);
                // An empty result or a first row without ISEXTERNAL True marks the profile as not
                // external.
                if (DS2[0].Rows.Count > 0 && DS2[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                    ExternalProfile.Value = "True";
                else
                    ExternalProfile.Value = "False";
                if (ExternalProfile.Value == "True")
                    SetFileProfilePropertiesExternal(DS2[2].Copy());
                this.CurProfilePropertyValues = DS2[1];
                GrdProfileProps.DataSource = DS2[0];
                ViewState["ProfileProperty"] = DS2[0];
                GrdProfileProps.DataBind();
                //ADDED-- for masking 
                ArrayList DSMaskEditValidation = new ArrayList();
                // Each PropDS entry is KEY♠EDITMASK♠MASKTYPE♠SAMPLE♠UNIQUEVAL♠PROPERTYID, one per
                // grid row, for the client's mask and uniqueness checks.
                foreach (DataRow row in DS2[0].Rows)
                {
                    //MASKEDIT VALIDATON VALUES STORED IN AN ARRAY
                    DSMaskEditValidation.Add(row["KEY"].ToString() + "♠" + row["EDITMASK"].ToString() + "♠" + row["MASKTYPE"].ToString() + "♠" + row["SAMPLE"].ToString() + "♠" + row["UNIQUEVAL"].ToString() + "♠" + row["PROPERTYID"].ToString());

                }
                // The old entry is removed before the new list is set, so a previous profile's
                // rules do not remain.
                hfPropDS.Remove("PropDS");
                hfPropDS.Set("PropDS", DSMaskEditValidation);
                //END
                //handling locked name, desc,notes for mandatory property
                bool nameflag = false;
                bool notesflag = false;
                bool descriptionflag = false;

                objProf.setLocked_filenamedescnote(ref nameflag, ref descriptionflag, ref notesflag, DS2[DS2.Length - 1]);

                txtName.ClientEnabled = nameflag;
                txtDesc.ClientEnabled = descriptionflag;
                txtNotes.ClientEnabled = notesflag;
                ArrayList DSMapVal = new ArrayList();
                foreach (DataRow row in DS2[DS2.Length - 1].Rows)
                {
                    // Each PropMap entry is PROFILEID♠MAPPEDTO♠FORMAT♠LOCKED; setmappedDataTable
                    // and the postback branches parse this format back, taking the first six
                    // characters as the profile ID.
                    DSMapVal.Add(row["PROFILEID"].ToString() + "♠" + row["MAPPEDTO"].ToString() + "♠" + row["FORMAT"].ToString() + "♠" + row["LOCKED"].ToString());
                }
                hfPropDS.Set("PropMap", DSMapVal);
                //for setting mapped file name
                string name = objProf.SetMappedFileName("", DS2[DS2.Length - 1], PROFILEID, DS2[0], "");
                if (name != "")
                {
                    txtName.Text = name;
                }
                //for setting mapped file name end

                //for setting mapped file description
                string NewValue = objProf.SetMappedFileDescNotes(DS2[DS2.Length - 1], PROFILEID, DS2[0], true, "");
                if (NewValue != "")
                {
                    txtDesc.Text = NewValue;
                }
                //for setting mapped file description end

                //for setting mapped file notes
                string NewValue1 = objProf.SetMappedFileDescNotes(DS2[DS2.Length - 1], PROFILEID, DS2[0], false, "");
                if (NewValue1 != "")
                {
                    txtNotes.Text = NewValue1;
                }

                // DS2[0] is disposed only after being stored in ViewState and bound.
                DS2[0].Dispose();
                DS2[1].Dispose();
                upTemplate.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// These accessors keep three ViewState entries: DSExternal_Lookup for the external lookup
        /// set, ProfileProperty for the property table bound to the grid, and
        /// DTProfileProps_External for external property values; each getter returns null when its
        /// key was never set.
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
        /// ProfileProperty is the table every postback handler merges grid edits into before saving
        /// or rebinding.
        /// </summary>
        private void SetFileProfileProperties(DataTable DT)
        {
            ViewState["ProfileProperty"] = DT;
        }

        private DataTable GetFileProfileProperties()
        {
            return (DataTable)ViewState["ProfileProperty"];
        }

        /// <summary>
        /// Set only by ShowProfileProperties, and only for external profiles.
        /// </summary>
        private void SetFileProfilePropertiesExternal(DataTable DT)
        {
            ViewState["DTProfileProps_External"] = DT;
        }

        private DataTable GetFileProfilePropertiesExternal()
        {
            return (DataTable)ViewState["DTProfileProps_External"];
        }
        /// <summary>
        /// Returns the profile's value lists, the second table from GetProfilePropertiesDBValues
        /// for the current parent; it returns null when fewer than two tables come back, or after
        /// showing an error.
        /// </summary>
        private DataTable GetProfilePropertiesValueList(string PROFILEID)
        {
            try
            {
                ClsProfile objProf = new ClsProfile() { blnShowDynProp = true, blnFillInherited = true, blndynamicfilename = true };
                DataTable[] DS2 = objProf.GetProfilePropertiesDBValues(PROFILEID, ParentID, true);
                if (DS2.Length > 1)
                    return DS2[1];
                return null;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        //added for mapped file name
        DataTable setmappedDataTable()
        {
            // Rebuilds the mapping table from the PropMap hidden field: each non-empty entry
            // becomes a row whose PROFILEID is the first six characters of the first entry,
            // MAPPEDTO the first six characters of part 1, FORMAT part 2, and LOCKED true when
            // part 3 contains TRUE in any case. Example: P00001♠PROP01X♠{x}♠True gives MAPPEDTO
            // PROP01, FORMAT {x} and LOCKED true.
            Boolean Strtype;
            string Profilid = "";
            DataTable dtMappedValue = new DataTable();
            dtMappedValue.Columns.Add("PROFILEID");
            dtMappedValue.Columns.Add("MAPPEDTO");
            dtMappedValue.Columns.Add("FORMAT");
            dtMappedValue.Columns.Add("LOCKED");
            string[] PropMap = ((IEnumerable)hfPropDS.Get("PropMap")).Cast<Object>().Select(x => x.ToString()).ToArray();
            // An empty PropMap gives an empty table with the four columns, which the mapping calls
            // receive as no mapping rows.
            if (PropMap.Count() > 0)
            {
                Profilid = PropMap[0].Substring(0, 6);

                foreach (string strVal in PropMap)
                {
                    if (strVal != "")
                    {
                        string strProperty;
                        string Formatype = "";
                        Strtype = false;
                        strProperty = "";
                        string[] Delimeters = { "♠" };
                        string[] word = strVal.Split(Delimeters, StringSplitOptions.None);
                        for (int i = 0; i < word.Count(); i++)
                        {
                            string strWord = "";
                            strWord = word[i];
                            if (strWord != "")
                            {

                                // Part 0 is skipped inside the loop because the profile ID already
                                // comes from the first entry; empty parts leave the defaults in
                                // place.
                                if (i == 1)
                                {
                                    strProperty = strWord.Substring(0, 6);
                                }
                                else if (i == 2)
                                {
                                    Formatype = strWord;
                                }
                                else if (i == 3)
                                {
                                    // Contains rather than equality, so any text holding true in
                                    // any case counts as locked.
                                    if (strWord.ToUpper().Contains("true".ToUpper()))
                                    {
                                        Strtype = true;
                                    }
                                    else
                                    {
                                        Strtype = false;
                                    }
                                }
                            }


                        }
                        DataRow dr = dtMappedValue.NewRow();
                        dr["MAPPEDTO"] = strProperty;
                        dr["FORMAT"] = Formatype;
                        dr["LOCKED"] = Strtype;
                        dr["PROFILEID"] = Profilid;
                        dtMappedValue.Rows.Add(dr);
                    }
                }
            }
            return dtMappedValue;
        }
        //added for mapped filename
        protected void BtnAddProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            try
            {

                // Adds another value row for a multi-value property: after saving grid edits, it
                // stops when the clicked row's value is empty, when any later row of the same
                // property is empty, or when an external property has dependents; otherwise it
                // copies the clicked row, clears its name and value, and inserts it after the last
                // consecutive row of that property.
                ClsProfile objProf = new ClsProfile();
                objProf.blnShowDynProp = true;
                objProf.blnFillInherited = true;
                objProf.blndynamicfilename = true;

                // The table must have rows, since its first row decides whether the external grid
                // reader is used.
                DataTable dt = (DataTable)ViewState["ProfileProperty"];
                if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    DataTable dtPropValues = GetFileProfilePropertiesExternal();
                    if (dtPropValues == null)
                        dtPropValues = new DataTable();
                    dt = objProf.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtPropValues);
                }
                else
                    dt = objProf.GetProfilePropertiesGridValues(GrdProfileProps, dt);

                // CommandArgument holds the grid row index, which must match the row's position in
                // the table; Convert.ToInt16 limits it to 32767.
                int rCount = Convert.ToInt16(((ImageButton)sender).CommandArgument);
                int lastIndex = rCount;

                DataRow dr = dt.Rows[rCount];

                if (dr["PROPERTYVALUE"].ToString().Trim() == "")
                    return;
                string strPropID = dr["PROPERTYID"].ToString().Trim();
                // Every row from the clicked one onward with the same property ID is checked, so
                // one empty value row anywhere below blocks a new row.
                for (int i = rCount; i <= dt.Rows.Count - 1; i++)
                {
                    DataRow drCurrent = dt.Rows[i];
                    if (drCurrent["PROPERTYID"].ToString() == strPropID)
                    {
                        if (drCurrent["PROPERTYVALUE"].ToString() == "")
                            return;
                    }
                }

                // lastIndex moves past consecutive rows with the same property ID. Example: rows
                // P1, P1, P2 with index 0 clicked give lastIndex 1, so the new row is inserted at
                // position 2.
                for (int i = lastIndex; i <= dt.Rows.Count - 1; i++)
                {
                    if (dt.Rows[i]["PROPERTYID"].ToString() == strPropID)
                        lastIndex = i;
                    else
                        break;
                }

                if (ExternalProfile.Value == "True")
                {
                    DataTable dtPlat = GetFileProfilePropertiesExternal();
                    if (dtPlat.Rows.Count > 0)
                    {
                        // The dependency test uses LIKE on DEPENDENTON, so the property ID only
                        // has to appear somewhere in that text.
                        if (dtPlat.Select("DEPENDENTON LIKE '%" + dr["PROPERTYID"].ToString() + "%'").Count() > 0)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A413);
                            return;
                        }
                    }
                }

                dr = dt.NewRow();
                dr.ItemArray = dt.Rows[rCount].ItemArray;
                // A null PROPERTYNAME marks an added row; BtnRemoveProfileProperty_Click deletes
                // such rows and only clears the value of rows that came with the profile.
                dr["PROPERTYNAME"] = DBNull.Value;
                dr["PROPERTYVALUE"] = "";
                dt.Rows.InsertAt(dr, lastIndex + 1);

                // Value lists are reloaded before rebinding because the row binder reads them for
                // every row, including the new one.
                CurProfilePropertyValues = GetProfilePropertiesValueList(cmbProfile.Value.ToString());
                GrdProfileProps.DataSource = dt;
                GrdProfileProps.DataBind();
                this.ViewState["ProfileProperty"] = dt;
                dt.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Removes or clears the clicked value row after saving grid edits: rows added by the add
        /// button (null PROPERTYNAME) are deleted, and other rows only lose their value. For
        /// external profiles, values of properties that depend on the row's property are cleared
        /// first. The grid is then rebound and the table stored back in ViewState.
        /// </summary>
        protected void BtnRemoveProfileProperty_Click(object sender, ImageClickEventArgs e)
        {

            try
            {
                ClsProfile objProf = new ClsProfile();
                objProf.blnShowDynProp = true;
                objProf.blnFillInherited = true;
                objProf.blndynamicfilename = true;

                // The row index comes from the button's CommandArgument and indexes the table
                // directly.
                int rCount = Convert.ToInt16(((ImageButton)sender).CommandArgument);

                DataTable dt = (DataTable)ViewState["ProfileProperty"];
                if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    DataTable dtPropValues = GetFileProfilePropertiesExternal();
                    if (dtPropValues == null)
                        dtPropValues = new DataTable();
                    dt = objProf.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtPropValues);

                    ArrayList ALDependant = new ArrayList();
                    // ClearDepenPropVals updates dt by reference, clearing values of properties
                    // that depend on the clicked row's property.
                    objProf.ClearDepenPropVals(dt.Rows[rCount]["PROPERTYID"].ToString(), ref ALDependant, dtPropValues, ref dt);
                }
                else
                    dt = objProf.GetProfilePropertiesGridValues(GrdProfileProps, dt);

                // Rows added by the add button have a null PROPERTYNAME and are removed outright,
                // shifting later rows up by one.
                if (dt.Rows[rCount]["PROPERTYNAME"] == DBNull.Value)
                {
                    dt.Rows.RemoveAt(rCount);
                }
                else
                {
                    dt.Rows[rCount]["PROPERTYVALUE"] = "";
                }
                // Value lists are reloaded for the selected profile before rebinding, since the
                // row binder reads them.
                CurProfilePropertyValues = GetProfilePropertiesValueList(cmbProfile.Value.ToString());
                GrdProfileProps.DataSource = dt;
                GrdProfileProps.DataBind();
                this.ViewState["ProfileProperty"] = dt;
                dt.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
