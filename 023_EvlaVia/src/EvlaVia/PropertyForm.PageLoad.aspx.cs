/*
 * Drives a property form for one file or folder id, read from the FID request value. The first
 * request builds a DataSet from the General, Other and dvDocId tables, fills the read-only token
 * box from the stored document-id pattern, and keeps the DataSet in ViewState. Each later postback
 * is routed by its event argument to one branch: either an exact tab name, or a command name
 * tested with Contains and often followed by ##-separated values. Those branches load a tab or
 * edit working data that is carried between requests in ViewState (DSProperty, ProfileProperty,
 * dsSection) and Session (dtSecurity, dtSection, SECTIONORDER), so they expect that data to be
 * present already. Errors from any branch are handed to Common.Error_Display, and the client is
 * told to hide its process window after every request.
 */
using System;
using System.Data;
using System.Configuration;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Collections.Generic;
using System.Web.Services;
using System.Runtime.Serialization.Json;
using System.IO;
using System.Linq;
using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using DevExpress.XtraPrinting;
using DevExpress.XtraCharts.Web;
using msg = Resources.messages;


namespace EvlaVia
{
    public partial class PropertyForm : System.Web.UI.Page
    {
        #region "Page Load"
        /// <summary>
        /// Runs on every request. The login check and the id read come first, so FFID and the
        /// PROPERTYFORMFFID session value are current on postbacks as well as on the first load.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                FFID = Request["FID"].Trim();
                Session["PROPERTYFORMFFID"] = Request["FID"].Trim();

                // Only the first request builds DSProperty and the token text. Postbacks take the
                // else branch and reuse the DataSet that comes back from ViewState.
                if (!IsPostBack)
                {

                    #region " Fill Data Set while page loading and Bind Data base on active tab "

                    // Clears any section table left in the session, so every section branch below
                    // finds null and does nothing until a table is stored again.
                    Session["dtSection"] = null;
                    DataSet DS_tmp;
                    // All three tables are fetched inside this using block, and the
                    // PropertyDisplay object is disposed when the block ends.
                    using (PropertyDisplay objPropertyDisplay = new PropertyDisplay())
                    {
                        DS_tmp = new DataSet();
                        // Later code looks these tables up by the names General, Other and
                        // dvDocId. FillTab and FillDocId must therefore return tables with exactly
                        // those names.
                        DS_tmp.Tables.Add(objPropertyDisplay.FillTab(FFID, "General"));
                        DS_tmp.Tables.Add(objPropertyDisplay.FillTab(FFID, "Other"));
                        DS_tmp.Tables.Add(objPropertyDisplay.FillDocId(FFID));


                        // txtToken sits in ASPxRoundPanel2 on the first tab page, so it is reached
                        // through both containers. It stays read-only while the stored pattern is
                        // shown.
                        ASPxTextBox txtToken = ((ASPxRoundPanel)pageControlProperty.TabPages[0].FindControl("ASPxRoundPanel2")).FindControl("txtToken") as ASPxTextBox;
                        txtToken.ReadOnly = true;

                        // With no document-id row, the token box keeps whatever text it already
                        // had.
                        if (DS_tmp.Tables["dvDocId"].Rows.Count > 0)
                        {
                            // The stored DocId is split on '<' and each piece is rewritten. A
                            // piece holding a known marker adds its resource label, then the text
                            // left after the marker is swapped for a space. Example:
                            // "<CABNAME>>abc<COUNTER>>" splits into "", "CABNAME>>abc" and
                            // "COUNTER>>". The empty piece adds nothing. The second adds DI17 and
                            // then " abc". The third adds DI24, the STARTFROM value and ">>", and
                            // its leftover " " is skipped.
                            string DocId = DS_tmp.Tables["dvDocId"].Rows[0]["DocId"].ToString();
                            string stropstr = "";
                            // Markers are tested in a fixed order. A piece containing two markers
                            // is handled only by the first test that matches, and the second
                            // marker stays in the appended leftover text.
                            var splitdocid = DocId.Split('<');
                            for (int j = 0; j < splitdocid.Length; j++)
                            {
                                if (splitdocid[j].Contains("CABNAME>>"))
                                {
                                    txtToken.Text = txtToken.Text + msg.DI17;
                                    // Replacing the marker with a space, not an empty string,
                                    // means a piece with nothing after its marker becomes exactly
                                    // " ". The test below then drops that piece instead of
                                    // appending it.
                                    stropstr = splitdocid[j].Replace("CABNAME>>", " ");
                                    if (!(stropstr.ToString() == " "))
                                    {
                                        txtToken.Text = txtToken.Text + stropstr.ToString();
                                    }
                                }
                                else if (splitdocid[j].Contains("FLFNAME>>"))
                                {
                                    txtToken.Text = txtToken.Text + msg.DI19;
                                    stropstr = splitdocid[j].Replace("FLFNAME>>", " ");
                                    if (!(stropstr.ToString() == " "))
                                    {
                                        txtToken.Text = txtToken.Text + stropstr.ToString();
                                    }
                                }
                                else if (splitdocid[j].Contains("PFDNAME>>"))
                                {
                                    txtToken.Text = txtToken.Text + msg.DI21;
                                    stropstr = splitdocid[j].Replace("PFDNAME>>", " ");
                                    if (!(stropstr.ToString() == " "))
                                    {
                                        txtToken.Text = txtToken.Text + stropstr.ToString();
                                    }
                                }
                                else if (splitdocid[j].Contains("COUNTER>>"))
                                {
                                    // The counter piece also shows the STARTFROM column of the
                                    // same dvDocId row, closed with ">>", before any text that
                                    // followed the marker.
                                    txtToken.Text = txtToken.Text + msg.DI24 + DS_tmp.Tables["dvDocId"].Rows[0]["STARTFROM"].ToString() + ">>";
                                    stropstr = splitdocid[j].Replace("COUNTER>>", " ");
                                    if (!(stropstr.ToString() == " "))
                                    {
                                        txtToken.Text = txtToken.Text + stropstr.ToString();
                                    }
                                }
                                else if (splitdocid[j].Contains("GLOBAL>>"))
                                {
                                    // The global piece shows the value returned by
                                    // GETGLOBAL_LOCALCOUNTER for the fixed argument passed here.
                                    // It does not use a column of dvDocId.
                                    txtToken.Text = txtToken.Text + msg.DI26 + GETGLOBAL_LOCALCOUNTER("FD99999999") + ">>";
                                    stropstr = splitdocid[j].Replace("GLOBAL>>", " ");
                                    if (!(stropstr.ToString() == " "))
                                    {
                                        txtToken.Text = txtToken.Text + stropstr.ToString();
                                    }
                                }
                                else
                                {
                                    // Text without a marker is copied unchanged. This includes the
                                    // empty piece produced when DocId starts with '<'.
                                    txtToken.Text = txtToken.Text + splitdocid[j];
                                }
                            }
                        }

                        // Only the first row of Other is used as the working copy. The General ids
                        // are copied into it so that the template branches later overwrite them in
                        // this one place.
                        DataRow DR = DS_tmp.Tables["Other"].Rows[0]; //Saving to "Other Data table"
                        DR["SECURITYID"] = DS_tmp.Tables["General"].Rows[0]["SECURITYID"].ToString();
                        DR["AUDITID"] = DS_tmp.Tables["General"].Rows[0]["AUDITID"].ToString();

                        // Only FD-prefixed ids keep the profile id from General. Every other id
                        // gets DBNull in PROFILEID.
                        if (FFID.StartsWith("FD"))
                        {
                            DR["PROFILEID"] = DS_tmp.Tables["General"].Rows[0]["PROFILEID"].ToString();
                        }
                        else
                        {
                            DR["PROFILEID"] = System.DBNull.Value;
                        }

                        // AcceptChanges marks the copied values as unchanged, so the row reports
                        // no pending edits before the user has done anything.
                        DS_tmp.Tables["Other"].AcceptChanges();

                        // Storing the DataSet in ViewState serializes it into the page. Postbacks
                        // then read it back with a cast to DataSet and add tables to it or edit
                        // its Other row.
                        ViewState["DSProperty"] = DS_tmp;//Saving Data in View State
                        DisplayTab("General"); //Current Tab (Display Tab)
                        TabVisibility(FFID); //Tab Visibility

                        // The audit, profile and security template combos all start hidden on the
                        // first load.
                        cbAuditTemplate.Visible = false;
                        cbProfileTemplate.Visible = false;
                        cbSecurityTemplate.Visible = false;
                        // A non-null CHECKOUTBY value in General disables the name box on the
                        // client.
                        if (DS_tmp.Tables["General"].Rows[0]["CHECKOUTBY"] != System.DBNull.Value)
                        {
                            txtName.ClientEnabled = false;
                        }
                        DS_tmp.Dispose();

                        // strVersionOwner is only read here for FL-prefixed ids. For any other id
                        // it is not set in this method before the version-note check below.
                        if (FFID.StartsWith("FL"))
                        {
                            strVersionOwner = DS_tmp.Tables["General"].Rows[0]["VERSIONOWNER"].ToString();
                        }
                        pageControlProperty.ActiveTabPage = pageControlProperty.TabPages.FindByName("General"); //Very Important : Otherwise Alerts Tab Throws a Error of collection was modified;
                        // Without the CREATEVERSION right for this id, the section lookup, name,
                        // description and icon link are disabled. The version note stays editable
                        // only when the current user id equals strVersionOwner.
                        if (!(Common.FileFolderRight(Request["FID"].Trim(), RIGHT.CREATEVERSION)))
                        {
                            lkupSection.ClientEnabled = false;
                            txtName.ClientEnabled = false;
                            txtDesc.ClientEnabled = false;

                            if (strVersionOwner == clsAppSetting.ApplicationSetting.UserID)
                            {
                                txtVersionNote.ReadOnly = false;
                            }
                            else
                            {
                                txtVersionNote.ReadOnly = true;
                            }

                            lnkChangeIcon.Enabled = false;
                        }
                    }
                    #endregion
                }
                else
                {
                    // Postbacks are dispatched on the event argument. Tab names are compared
                    // exactly; command names are tested with Contains and carry values after "##".
                    // The first matching branch wins, so a new command name must not contain one
                    // that is tested earlier with Contains.
                    if (Request[postEventArgumentID] == "General")
                    {
                        // Rebuilds the folder icon path from the hidden folderIcon value. For
                        // example, a value of 3 gives images/folder/3.png.
                        imgIconFolder.ImageUrl = "images/folder/" + folderIcon.Value.ToString() + ".png";
                        HideLoadingPanel(); //To Hide the Waiting POP-UP
                    }
                    else if (Request[postEventArgumentID] == "Profiles")
                    {
                        // The grid gets a white background and a blank empty-row text before the
                        // profile table is fetched and added to the cached DataSet.
                        gvProfile.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvProfile.SettingsText.EmptyDataRow = " ";


                        PropertyDisplay objPropertyDisplay = new PropertyDisplay();
                        ((DataSet)ViewState["DSProperty"]).Tables.Add(objPropertyDisplay.FillTab(FFID, "Profiles"));
                        // ProfileRadioSelection receives the same PropertyDisplay object by ref.
                        // The object is disposed only after that call returns.
                        ProfileRadioSelection(ref objPropertyDisplay);
                        objPropertyDisplay.Dispose();
                        DisplayTab("Profiles");
                        // These flags run after the radio selection, so they override it. An FD id
                        // whose Other row has ISFOLDER "F" loses the first profile option, and
                        // AVAILPFTEMP "F" disables and unchecks the third option.
                        if (FFID.StartsWith("FD") && ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["ISFOLDER"].ToString() == "F")
                        {
                            rdProfile0.ClientEnabled = false;
                            rdProfile0.Checked = false;
                        }
                        if (((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["AVAILPFTEMP"].ToString() == "F")
                        {
                            rdProfile2.ClientEnabled = false;
                            rdProfile2.Checked = false;
                        }
                        // Without SETAVAILABLEPROFILE, all three profile options and the template
                        // combo are disabled, whatever the checks above set.
                        if (!(Common.FileFolderRight(FFID, RIGHT.SETAVAILABLEPROFILE)))
                        {
                            rdProfile0.ClientEnabled = false;
                            rdProfile1.ClientEnabled = false;
                            rdProfile2.ClientEnabled = false;
                            cbProfileTemplate.ClientEnabled = false;
                        }

                        // The tab's update panel is asked to render again, so these control
                        // changes are sent back in the async response.
                        UpdateTab.Update(); //Updating the Update panel( e.g Property Form Tab Update Panel)

                        HideLoadingPanel(); //To Hide the Waiting POP-UP
                    }
                    else if (Request[postEventArgumentID].Contains("ProfileSelectionChanged")) //To Repopulate the Profile Gridview
                    {
                        // The argument has the form ProfileSelectionChanged##<n>, and only the
                        // first value is used; for example "ProfileSelectionChanged##2" passes 2.
                        // Text that is not a number makes Convert.ToInt16 throw, which the outer
                        // catch reports.
                        string[] str = Request[postEventArgumentID].Replace("ProfileSelectionChanged##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        ProfileSelectionChanged(Convert.ToInt16(str[0]));
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID] == "Indexes")
                    {
                        // The profile combo is filled for this id before ShowFolderProperties runs
                        // and before the loading popup is hidden.
                        ClsProfile objProfile = new ClsProfile();
                        objProfile.FillFileFolderProfilesDDLDBValues(cmbProfile, FFID); //Fill the Profile DDL
                        ShowFolderProperties(FFID); //Show Folder Properties
                        HideLoadingPanel(); //To Hide the Waiting POP-UP

                        // The index check box and radio list are hidden on the client for FL ids
                        // and shown for every other id.
                        if (FFID.StartsWith("FL")) //If it's a File
                        {
                            chkIndex.ClientVisible = false;
                            rgdIndex.ClientVisible = false;
                        }
                        else
                        {
                            chkIndex.ClientVisible = true;
                            rgdIndex.ClientVisible = true;
                        }
                        // Without CREATEVERSION, the profile combo and property grid are disabled.
                        // With the right, an FD id that has auto filling applied gets those two
                        // and both index controls disabled.
                        if (!(Common.FileFolderRight(FFID, RIGHT.CREATEVERSION)))
                        {
                            cmbProfile.Enabled = false;
                            GrdProfileProps.Enabled = false;
                        }
                        else
                        {
                            if (FFID.StartsWith("FD"))
                            {
                                if (Common.IsAutoFillingApplied(FFID))
                                {
                                    cmbProfile.Enabled = false;
                                    GrdProfileProps.Enabled = false;
                                    chkIndex.Enabled = false;
                                    rgdIndex.Enabled = false;
                                }
                            }
                        }

                    }
                    else if (Request[postEventArgumentID].Contains("Fill_ProfileProperty"))//Profile Properties from New Profile
                    {
                        // Only the first ##-separated value after the prefix is used as the
                        // profile id passed to ShowProfileProperties.
                        string profileid = Request[postEventArgumentID].Replace("Fill_ProfileProperty##", "").Split(new string[] { "##" }, System.StringSplitOptions.None)[0];//Get Id String 
                        ShowProfileProperties(profileid);//Show Profile Properties
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID] == "Security") //To Refill The Secured GridView and Setting Radio Button Selection (Tab is called while Mode Change by MODE CHANGER)
                    {
                        // The owner label comes from dt1, which reads FOLDERSTRUCTURE for FD ids
                        // and CONTAINER for others. The ownership label comes from dt2, which
                        // reads FILEFOLDEROWNER and is only queried for FD ids.
                        DBOperation.clsSQLDBOperation objClsDBOperation;

                        DataTable dt1 = new DataTable();
                        DataTable dt2 = new DataTable();

                        objClsDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objClsDBOperation.OpenConnection();
                        if (FFID.StartsWith("FD"))
                        {
                            hlOwnership.ClientEnabled = true;
                            // Single quotes in FFID are doubled so that the id stays inside its
                            // quoted SQL literal.
                            dt1 = objClsDBOperation.cmdDataTable("SELECT F.OWNERID,U.USERNAME FROM FOLDERSTRUCTURE F,USERMASTER U  WHERE F.FOLDERID='" + FFID.Replace("'", "''") + "' AND U.USERID=F.OWNERID");
                            dt2 = objClsDBOperation.cmdDataTable("SELECT F.OWNERID,U.USERNAME FROM FILEFOLDEROWNER F,USERMASTER U WHERE F.FOLDERID='" + FFID.Replace("'", "''") + "' AND U.USERID=F.OWNERID");
                        }
                        else
                        {
                            // For non-FD ids dt2 stays empty, so the else below clears
                            // hdnOwnerShipId. The ownership link is also disabled and the security
                            // check box hidden.
                            dt1 = objClsDBOperation.cmdDataTable("SELECT C.OWNERID,U.USERNAME FROM CONTAINER C, USERMASTER U WHERE FILEID='" + FFID.Replace("'", "''") + "' AND U.USERID=C.OWNERID");
                            hlOwnership.ClientEnabled = false;
                            chkSecurity.ClientVisible = false;
                        }
                        // Only the first row of each result is shown. An empty dt1 leaves lblOwner
                        // and hdnOwnerId as they were.
                        if (dt1.Rows.Count > 0)
                        {
                            lblOwner.Text = dt1.Rows[0]["USERNAME"].ToString();
                            hdnOwnerId.Value = dt1.Rows[0]["OWNERID"].ToString();
                        }
                        if (dt2.Rows.Count > 0)
                        {
                            lblOwnership.Text = dt2.Rows[0]["USERNAME"].ToString();
                            hdnOwnerShipId.Value = dt2.Rows[0]["OWNERID"].ToString();
                        }
                        else
                            hdnOwnerShipId.Value = null;

                        // The connection and both tables are released before the security rows are
                        // loaded through PropertyDisplay.
                        objClsDBOperation.closeConnection();
                        objClsDBOperation.Dispose();
                        dt1.Dispose();
                        dt2.Dispose();

                        gvSecurity.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvSecurity.SettingsText.EmptyDataRow = " ";

                        PropertyDisplay objPropertyDisplay = new PropertyDisplay();
                        // dtSecurity in Session is the working table that Update_GvSecurity binds
                        // and remove_securityright searches. Each load of the Security tab
                        // replaces it, so edits made to the previous table are dropped.
                        Session["dtSecurity"] = null;
                        Session["dtSecurity"] = objPropertyDisplay.FillTab(FFID, "Security");

                        SecurityRadioSelection(ref objPropertyDisplay);
                        objPropertyDisplay.Dispose();
                        DisplayTab("Security");
                        // The same two flag checks as on the Profiles tab, here using ISFOLDER and
                        // AVAILSETEMP. They also run after SecurityRadioSelection, so they
                        // override it.
                        if (FFID.StartsWith("FD") && ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["ISFOLDER"].ToString() == "F")
                        {
                            rdSecurity0.ClientEnabled = false;
                            rdSecurity0.Checked = false;
                        }
                        if (((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["AVAILSETEMP"].ToString() == "F")
                        {
                            rdSecurity2.ClientEnabled = false;
                            rdSecurity2.Checked = false;
                        }
                        // CHANGESECURITY controls the three options, the template combo, the add,
                        // edit and remove buttons, and the security check box. CHANGEOWNER is
                        // checked separately and controls both ownership links.
                        if (!(Common.FileFolderRight(Request["FID"].Trim(), RIGHT.CHANGESECURITY)))
                        {
                            rdSecurity0.ClientEnabled = false;
                            rdSecurity1.ClientEnabled = false;
                            rdSecurity2.ClientEnabled = false;
                            cbSecurityTemplate.ClientEnabled = false;
                            btnAddSecurity.ClientEnabled = false;
                            btnEditSecurity.ClientEnabled = false;
                            btnRemoveSecurity.ClientEnabled = false;
                            chkSecurity.ClientEnabled = false;
                        }
                        if (!(Common.FileFolderRight(Request["FID"].Trim(), RIGHT.CHANGEOWNER)))//For changing ownership for folders
                        {
                            hlOwnerChange.ClientEnabled = false;
                            hlOwnership.ClientEnabled = false;
                        }
                        UpdateTab.Update();
                        HideLoadingPanel();
                    }
                    else if (Request[postEventArgumentID].Contains("SecuritySelectionChanged")) //To Repopulate the Security Grid
                    {
                        // Same argument form as ProfileSelectionChanged: the first ##-separated
                        // value is converted with Convert.ToInt16 and passed on.
                        string[] str = Request[postEventArgumentID].Replace("SecuritySelectionChanged##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        SecuritySelectionChanged(Convert.ToInt16(str[0]));
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID].Contains("Update_GvSecurity"))//To Update the DataTable and Refill the Grid and Select Correspoding Checkboxes
                    {
                        // The argument has the form Update_GvSecurity##a##b##c##d, and the four
                        // values go to UpdateSecurity in order. Fewer than four values throws an
                        // index error, which the catch reports.
                        string[] str = Request[postEventArgumentID].Replace("Update_GvSecurity##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);
                        string strD_AE_CP = str[0];
                        string strAuditAllow = str[1];
                        string strChangePro = str[2];
                        string strHideDocs = str[3];

                        UpdateSecurity(strD_AE_CP, strAuditAllow, strChangePro, strHideDocs);


                        // Rebinding from Session shows the table as UpdateSecurity left it.
                        // Selection and focus are then cleared, so no row stays highlighted.
                        gvSecurity.DataSource = (DataTable)Session["dtSecurity"];
                        gvSecurity.DataBind();
                        gvSecurity.Selection.UnselectAll();
                        gvSecurity.FocusedRowIndex = -1;

                        //centering all the colums expect the user name col
                        foreach (GridViewColumn column in gvSecurity.VisibleColumns)
                        {

                            // Each visible column is compared through its ToString() text. Only
                            // the one that yields "User" keeps its alignment; every other column
                            // is centered.
                            if (column.ToString() != "User")//accessing column fieldname
                            {
                                column.CellStyle.HorizontalAlign = HorizontalAlign.Center;
                            }
                        }
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)

                    }
                    else if (Request[postEventArgumentID].Contains("remove_securityright")) //To Repopulate the Security Grid
                    {
                        // The posted GUID is placed directly into the Select filter, and only the
                        // first matching row is checked.
                        string strguid = Request[postEventArgumentID].Replace("remove_securityright##", "").Split(new string[] { "##" }, System.StringSplitOptions.None)[0];//Get Id String 
                        DataTable dt = new DataTable();
                        DataRow[] dr = ((DataTable)Session["dtSecurity"]).Select("GUID ='" + strguid + "'");
                        if (dr.Length > 0)
                        {
                            // A row with both CHANGEOWNER and CHANGESECURITY set to "Y" can be
                            // removed only by an admin. Anyone else gets message A461 and the
                            // method returns, but the finally block still hides the process
                            // window.
                            if (dr[0]["CHANGEOWNER"].ToString() == "Y" && dr[0]["CHANGESECURITY"].ToString() == "Y")
                            {
                                if (!(clsAppSetting.ApplicationSetting.IsAdmin))
                                {
                                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showMessage('" + msg.A461 + "');", true);
                                    return;
                                }
                            }
                        }
                        Remove_SecurityRights(strguid);
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID] == "Audit") //To Refill The Audit GridView and Setting Radio Button Selection (Tab is called while Mode Change by MODE CHANGER)
                    {
                        // The scanned check box is always hidden. FillAudit runs before
                        // AuditRadioSelection, and the PropertyDisplay object is disposed right
                        // after that call.
                        chkAudit_Scanned.ClientVisible = false;
                        FillAudit(FFID);
                        PropertyDisplay objPropertyDisplay = new PropertyDisplay();
                        AuditRadioSelection(ref objPropertyDisplay);
                        objPropertyDisplay.Dispose();
                        DisplayTab("Audit");
                        if (FFID.StartsWith("FD"))
                        {
                            // For FD ids the inherit box follows AUDITINHERIT in the Audit table
                            // of the cached DataSet. That table and value must exist and convert
                            // to Boolean, otherwise the catch reports the error.
                            chkAudit_Inherit.Checked = Convert.ToBoolean(((DataSet)ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITINHERIT"]);
                        }
                        else
                        {
                            chkAudit_Inherit.ClientVisible = false;
                        }
                        // An FD id with ISFOLDER "F" loses the first audit option, and AVAILATTEMP
                        // "F" disables and unchecks the third option.
                        if ((FFID.StartsWith("FD") && ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["ISFOLDER"].ToString() == "F"))
                        {
                            rdAudit0.ClientEnabled = false;
                            rdAudit0.Checked = false;
                        }

                        if (((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["AVAILATTEMP"].ToString() == "F")
                        {
                            rdAudit2.ClientEnabled = false;
                            rdAudit2.Checked = false;
                        }

                        UpdateTab.Update();
                        HideLoadingPanel();

                        // The audit settings right comes from application settings rather than
                        // Common.FileFolderRight, so it does not depend on this id. Without it,
                        // every audit flag, option, template combo and the select-all box are
                        // disabled.
                        if (!(clsAppSetting.ApplicationSetting.getSETAUDITSETTINGSright))
                        {
                            EnableDisableAuditFlags(false);
                            rdAudit0.ClientEnabled = false;
                            rdAudit1.ClientEnabled = false;
                            rdAudit2.ClientEnabled = false;
                            cbAuditTemplate.ClientEnabled = false;
                            chkAuditAll.ClientEnabled = false;
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("AuditSelectionChanged")) //To Repopulate the Audit Grid
                    {
                        // Same argument form as the other selection-changed commands; only the
                        // first value is converted and used.
                        string[] str = Request[postEventArgumentID].Replace("AuditSelectionChanged##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        AuditSelectionChanged(Convert.ToInt16(str[0]));
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID].Contains("Fill_AuditGrid_Templatewise"))//Audit settings from Template
                    {
                        // The template id fills the audit grid and radio buttons, then replaces
                        // AUDITID in the cached Other row, so the DataSet carries the chosen
                        // template id.
                        string[] str = Request[postEventArgumentID].Replace("Fill_AuditGrid_Templatewise##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        string auditid = str[0];
                        FillAudit_ByTemplate(str[0].ToString());//Show Audit settings
                        DisplayTab("Audit");
                        AuditRadioSelection(str[0].ToString()); ; //To Make Radio Button Selection Proper
                        ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["AUDITID"] = str[0].ToString();
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID] == "Columns") //To Fill the Column Chooser
                    {
                        // All three column grids get a white background and a blank empty-row text
                        // before SetColumnChooser fills them for this id.
                        gvAssPro.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvDefaultColumn.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvIndex.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvAssPro.SettingsText.EmptyDataRow = " ";
                        gvDefaultColumn.SettingsText.EmptyDataRow = " ";
                        gvIndex.SettingsText.EmptyDataRow = " ";
                        SetColumnChooser(FFID);
                        // The three grids and four move buttons are enabled only while
                        // ChkPropertyDisplay is checked, as posted with this request.
                        gvDefaultColumn.Enabled = ChkPropertyDisplay.Checked;
                        gvAssPro.Enabled = ChkPropertyDisplay.Checked;
                        gvIndex.Enabled = ChkPropertyDisplay.Checked;
                        btnBottom.Enabled = ChkPropertyDisplay.Checked;
                        btnTop.Enabled = ChkPropertyDisplay.Checked;
                        btnLeft.Enabled = ChkPropertyDisplay.Checked;
                        btnRight.Enabled = ChkPropertyDisplay.Checked;
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)

                        HideLoadingPanel();
                    }
                    else if (Request[postEventArgumentID] == "Alerts") //To Refill The Alert Grid (Tab is called while Mode Change by MODE CHANGER)
                    {

                        // LoadAlertTab refills the alert tab. FL ids also get the alert inherit
                        // box hidden.
                        LoadAlertTab();
                        HideLoadingPanel();

                        if (FFID.StartsWith("FL"))
                        {
                            chkAlert_Inherit.ClientVisible = false;
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("DelAlerts")) //To Delete an alert 
                    {
                        // Everything after "DelAlerts##" is the notify id, with no further
                        // splitting. After the delete, the list is refilled and the entry controls
                        // are reset to notify type index 1 and the current time, with both time
                        // controls shown.
                        string NotifyId = Request[postEventArgumentID].Replace("DelAlerts##", "");
                        DeleteAlert(NotifyId);
                        FillAlert(FFID);
                        cmbNotifyType.SelectedIndex = 1;
                        cmbAlertTime.DateTime = DateTime.Now;
                        cmbAlertTime.ClientVisible = true;
                        lblAlertAt.ClientVisible = true;
                        DisplayTab("Alert");
                        UpdateTab.Update();

                    }
                    else if (Request[postEventArgumentID] == "Sections") //To Refill The Section GridView and Setting Radio Button Selection (Tab is called while Mode Change by MODE CHANGER)
                    {
                        // The section grid is styled before LoadSectionTab fills the tab.
                        gvSection.ControlStyle.BackColor = System.Drawing.Color.White;
                        gvSection.SettingsText.EmptyDataRow = " ";
                        LoadSectionTab();
                        HideLoadingPanel();
                    }
                    else if (Request[postEventArgumentID].Contains("change_defaultsection"))//To change default checkbox
                    {
                        // The argument has the form change_defaultsection##<row>##<bool>. The
                        // chosen row takes the posted DEFAULTSECTION value, and every other row
                        // that was default is cleared, so at most one row stays default. Example:
                        // "##2##true" on rows 0 to 3 with row 0 as default sets row 2 to true and
                        // row 0 to false.
                        string[] str = Request[postEventArgumentID].Replace("change_defaultsection##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);

                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];

                            DataRow rowCh = section.Rows[Convert.ToInt16(str[0])];
                            // Every section edit applies this step: X becomes E and N becomes Y.
                            // Any other code, such as E, Y or D, stays as it is.
                            if (rowCh["TRANSTYPE"].ToString() == "X")
                            {
                                rowCh["TRANSTYPE"] = "E";
                            }
                            else if (rowCh["TRANSTYPE"].ToString() == "N")
                            {
                                rowCh["TRANSTYPE"] = "Y";
                            }
                            for (int i = 0; i <= section.Rows.Count - 1; ++i)
                            {
                                DataRow row = section.Rows[i];
                                if (Convert.ToInt16(str[0]) != i)
                                {
                                    if (Convert.ToBoolean(row["DEFAULTSECTION"]) == true)
                                    {
                                        row["DEFAULTSECTION"] = false;
                                        if (row["TRANSTYPE"].ToString() == "X")
                                        {
                                            row["TRANSTYPE"] = "E";
                                        }
                                        else if (row["TRANSTYPE"].ToString() == "N")
                                        {
                                            row["TRANSTYPE"] = "Y";
                                        }
                                    }
                                }
                                else
                                {
                                    row["DEFAULTSECTION"] = Convert.ToBoolean(str[1]);
                                }
                            }
                            // After AcceptChanges the row states are reset, so changes to the
                            // working table can be seen only through TRANSTYPE.
                            section.AcceptChanges();
                            // Clearing and then setting the session entry stores the same table
                            // object again under dtSection.
                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");
                            UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                        }

                    }
                    else if (Request[postEventArgumentID].Contains("Update_Section"))//To Update the DataTable and Refill the Grid
                    {
                        // The argument has the form
                        // Update_Section##mode##name##desc##color##index##count. A description of
                        // the literal text "null" is stored as empty. Fewer than six values throws
                        // an index error, which the catch reports.
                        string[] str = Request[postEventArgumentID].Replace("Update_Section##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);
                        string strAddEdit = str[0];
                        string strName = str[1];
                        string strDesc = str[2] == "null" ? "" : str[2];
                        string strColor = str[3];
                        string strIndex = str[4];
                        string strCount = str[5];

                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];
                            // Mode N appends a row marked N with an empty COLOR, no default flag
                            // and ORDERINDEX one past the current count. For example, three rows
                            // give the new row ORDERINDEX 4.
                            if (strAddEdit == "N")
                            {
                                DataRow row = section.NewRow();
                                row["SECTIONNAME"] = strName;
                                row["SECDESCRIPTION"] = strDesc;
                                row["COLOR"] = "";
                                row["COLORNO"] = Convert.ToInt32(strColor);
                                row["TRANSTYPE"] = "N";
                                row["ORDERINDEX"] = section.Rows.Count + 1;
                                row["DEFAULTSECTION"] = false;
                                section.Rows.Add(row);
                                // SECTIONORDER counts additions and wraps around: from 13 it
                                // becomes 14, which is reset to 0, so the stored value stays
                                // between 0 and 13.
                                Session["SECTIONORDER"] = Convert.ToInt16(Session["SECTIONORDER"]) + 1;
                                if (Convert.ToInt16(Session["SECTIONORDER"]) >= 14)
                                {
                                    Session["SECTIONORDER"] = 0;
                                }
                            }
                            else if (strAddEdit == "E")
                            {
                                // Mode E edits the row at the posted index in place and applies
                                // the TRANSTYPE step. Any other mode still stores the table and
                                // redisplays the tab.
                                DataRow row = section.Rows[Convert.ToInt32(strIndex)];
                                row["SECTIONNAME"] = strName;
                                row["SECDESCRIPTION"] = strDesc;
                                row["COLORNO"] = Convert.ToInt32(strColor);
                                if (row["TRANSTYPE"].ToString() == "X")
                                {
                                    row["TRANSTYPE"] = "E";
                                }
                                else if (row["TRANSTYPE"].ToString() == "N")
                                {
                                    row["TRANSTYPE"] = "Y";
                                }
                                section.AcceptChanges();
                            }
                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");

                        }

                        // Without the CREATESECTIONS right, the move, edit and remove buttons are
                        // disabled again after every Update_Section postback.
                        if (!(clsAppSetting.ApplicationSetting.getCREATESECTIONSright))
                        {
                            cmdUpSec.ClientEnabled = false;
                            cmdDownSec.ClientEnabled = false;
                            cmdEditSection.ClientEnabled = false;
                            cmdRemAllSec.ClientEnabled = false;
                            cmdRemoveSection.ClientEnabled = false;
                            cmdUpSec.ClientEnabled = false;
                        }
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)

                    }
                    else if (Request[postEventArgumentID].Contains("remove_section")) //To Delete the Section and Refill the Grid
                    {
                        // The rest of the argument is the row index. A row not marked N is first
                        // copied into DELETEDSEC of the ViewState dsSection DataSet with TRANSTYPE
                        // D; a row marked N is simply dropped.
                        string rowIndex = Request[postEventArgumentID].Replace("remove_section##", "");
                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];
                            DataRow row;
                            DataRow rowDel = section.Rows[Convert.ToInt32(rowIndex)];
                            if (rowDel["TRANSTYPE"].ToString() != "N")//To Store Deleted Row 
                            {
                                // dsSection must already be in ViewState and hold a DELETEDSEC
                                // table, otherwise this lookup throws and the catch reports it.
                                row = ((DataSet)ViewState["dsSection"]).Tables["DELETEDSEC"].NewRow();
                                row["SECTIONID"] = rowDel["SECTIONID"];
                                row["SECTIONNAME"] = rowDel["SECTIONNAME"];
                                row["SECDESCRIPTION"] = rowDel["SECDESCRIPTION"];
                                row["COLOR"] = rowDel["COLOR"];
                                row["COLORNO"] = rowDel["COLORNO"];
                                row["TRANSTYPE"] = "D";
                                row["ORDERINDEX"] = rowDel["ORDERINDEX"];
                                row["DEFAULTSECTION"] = rowDel["DEFAULTSECTION"];
                                ((DataSet)ViewState["dsSection"]).Tables["DELETEDSEC"].Rows.Add(row);
                            }
                            section.Rows.Remove(rowDel);//Delete Section' s row
                            section.AcceptChanges();
                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("removeAll_section")) //To Delete all the Section and Refill the Grid
                    {
                        // Every row not marked N is copied into DELETEDSEC with TRANSTYPE D before
                        // the table is emptied.
                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];

                            DataRow row;
                            for (int i = 0; i <= section.Rows.Count - 1; ++i)
                            {
                                if (section.Rows[i]["TRANSTYPE"].ToString() != "N")
                                {
                                    row = ((DataSet)ViewState["dsSection"]).Tables["DELETEDSEC"].NewRow();

                                    row["SECTIONID"] = section.Rows[i]["SECTIONID"];
                                    row["SECTIONNAME"] = section.Rows[i]["SECTIONNAME"];
                                    row["SECDESCRIPTION"] = section.Rows[i]["SECDESCRIPTION"];
                                    row["COLOR"] = section.Rows[i]["COLOR"];
                                    row["COLORNO"] = section.Rows[i]["COLORNO"];
                                    row["TRANSTYPE"] = "D";
                                    row["ORDERINDEX"] = section.Rows[i]["ORDERINDEX"];
                                    row["DEFAULTSECTION"] = section.Rows[i]["DEFAULTSECTION"];
                                    ((DataSet)ViewState["dsSection"]).Tables["DELETEDSEC"].Rows.Add(row);
                                }
                            }
                            // Once the table is cleared, the DELETEDSEC copies are the only record
                            // of rows that were not N.
                            section.Rows.Clear();
                            section.AcceptChanges();
                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");

                        }

                    }
                    else if (Request[postEventArgumentID].Contains("moveup_section")) //To Move up the Section and Refill the Grid
                    {
                        // The argument is the index of the row to move up, and the row above it is
                        // the one that gets rebuilt. Index 0 has no row above it, so the lookup
                        // below throws and the catch reports it.
                        string rowIndex = Request[postEventArgumentID].Replace("moveup_section##", "");
                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];

                            DataRow row;
                            DataRow rowUp = section.Rows[Convert.ToInt32(rowIndex)];
                            DataRow rowIns = section.Rows[Convert.ToInt32(rowIndex) - 1];
                            // The moving row only gets the TRANSTYPE step. The row it swaps with
                            // is copied instead, and in that copy X becomes E.
                            if (rowUp["TRANSTYPE"].ToString() == "X")
                            {
                                rowUp["TRANSTYPE"] = "E";
                            }
                            else if (rowUp["TRANSTYPE"].ToString() == "N")
                            {
                                rowUp["TRANSTYPE"] = "Y";
                            }

                            // A DBNull SECTIONID becomes an empty string in the copied row.
                            string strSectionId = rowIns["SECTIONID"] == System.DBNull.Value ? "" : rowIns["SECTIONID"].ToString();
                            string strSectionName = rowIns["SECTIONNAME"].ToString();
                            string strDes = rowIns["SECDESCRIPTION"].ToString();
                            int intColor = Convert.ToInt32(rowIns["COLORNO"]);
                            string strTrans = rowIns["TRANSTYPE"].ToString();
                            bool blnDef = Convert.ToBoolean(rowIns["DEFAULTSECTION"]);

                            row = section.NewRow();
                            row["SECTIONID"] = strSectionId;
                            row["SECTIONNAME"] = strSectionName;
                            row["SECDESCRIPTION"] = strDes;
                            row["COLOR"] = "";
                            row["COLORNO"] = intColor;
                            row["TRANSTYPE"] = strTrans == "X" ? "E" : strTrans;
                            row["ORDERINDEX"] = Convert.ToInt32(rowIndex);
                            row["DEFAULTSECTION"] = blnDef;
                            // Example with rows A, B, C, D and index 2: B is copied, RemoveAt(1)
                            // leaves A, C, D, and inserting the copy at 2 gives A, C, B, D.
                            section.Rows.RemoveAt(Convert.ToInt32(rowIndex) - 1);
                            section.AcceptChanges();
                            section.Rows.InsertAt(row, Convert.ToInt32(rowIndex));
                            section.AcceptChanges();
                            // ORDERINDEX is rewritten as 1 to n from position, so it always
                            // matches the row order after the swap.
                            for (int i = 0; i <= section.Rows.Count - 1; ++i)
                            {
                                section.Rows[i]["ORDERINDEX"] = i + 1;
                            }

                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");
                            // Focus follows the moved row, which is now one position higher.
                            gvSection.FocusedRowIndex = Convert.ToInt32(rowIndex) - 1;

                        }
                    }
                    else if (Request[postEventArgumentID].Contains("movedown_section")) //To Move down the Section and Refill the Grid
                    {
                        string rowIndex = Request[postEventArgumentID].Replace("movedown_section##", "");
                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];

                            DataRow row;
                            // Here the moved row itself is copied, removed and reinserted one
                            // place lower. The TRANSTYPE step runs before the copy is taken, so
                            // the copy carries the new code.
                            DataRow rowUp = section.Rows[Convert.ToInt32(rowIndex)];
                            if (rowUp["TRANSTYPE"].ToString() == "X")
                            {
                                rowUp["TRANSTYPE"] = "E";
                            }
                            else if (rowUp["TRANSTYPE"].ToString() == "N")
                            {
                                rowUp["TRANSTYPE"] = "Y";
                            }


                            string strSectionId = rowUp["SECTIONID"] == System.DBNull.Value ? "" : rowUp["SECTIONID"].ToString();
                            string strSectionName = rowUp["SECTIONNAME"].ToString();
                            string strDes = rowUp["SECDESCRIPTION"].ToString();
                            int intColor = Convert.ToInt32(rowUp["COLORNO"]);
                            string strTrans = rowUp["TRANSTYPE"].ToString();
                            bool blnDef = Convert.ToBoolean(rowUp["DEFAULTSECTION"]);

                            row = section.NewRow();
                            row["SECTIONID"] = strSectionId;
                            row["SECTIONNAME"] = strSectionName;
                            row["SECDESCRIPTION"] = strDes;
                            row["COLOR"] = "";
                            row["COLORNO"] = intColor;
                            row["TRANSTYPE"] = strTrans == "X" ? "E" : strTrans;
                            row["ORDERINDEX"] = Convert.ToInt32(rowIndex) + 1;
                            row["DEFAULTSECTION"] = blnDef;
                            // Example with rows A, B, C, D and index 1: B is copied, RemoveAt(1)
                            // leaves A, C, D, and inserting at 2 gives A, C, B, D.
                            section.Rows.RemoveAt(Convert.ToInt32(rowIndex));
                            section.AcceptChanges();
                            section.Rows.InsertAt(row, Convert.ToInt32(rowIndex) + 1);
                            section.AcceptChanges();

                            for (int i = 0; i <= section.Rows.Count - 1; ++i)
                            {
                                section.Rows[i]["ORDERINDEX"] = i + 1;
                            }

                            Session["dtSection"] = null;
                            Session["dtSection"] = section;

                            DisplayTab("Section");
                            // Focus follows the moved row, which is now one position lower.
                            gvSection.FocusedRowIndex = Convert.ToInt32(rowIndex) + 1;

                        }
                    }
                    else if (Request[postEventArgumentID] == "SectionChanged##") //Section Changed
                    {
                        // Matched exactly on "SectionChanged##". Every X row in the session table
                        // becomes E, and no tab is redisplayed in this branch.
                        DataTable section = new DataTable();
                        if (Session["dtSection"] != null)
                        {
                            section = (DataTable)Session["dtSection"];
                            for (int i = 0; i < section.Rows.Count; ++i)
                            {
                                if (section.Rows[i]["TRANSTYPE"].ToString() == "X")
                                {
                                    section.Rows[i]["TRANSTYPE"] = "E";
                                }
                            }
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("Fill_ProfileGrid_Templatewise"))//Profile Properties from Template
                    {
                        // The template id fills the profile grid and radio buttons, then replaces
                        // PROFILEID in the cached Other row.
                        string[] str = Request[postEventArgumentID].Replace("Fill_ProfileGrid_Templatewise##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        string profileid = str[0];
                        FillProfile_ByTemplate(str[0].ToString());//Show Profile Properties
                        DisplayTab("Profiles");
                        ProfileRadioSelection(str[0].ToString()); ; //To Make Radio Button Selection Proper
                        ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["PROFILEID"] = str[0].ToString();
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID].Contains("Fill_SecurityGrid_Templatewise"))//Security settings from Template
                    {
                        // The template id fills the security grid and radio buttons, then replaces
                        // SECURITYID in the cached Other row.
                        string[] str = Request[postEventArgumentID].Replace("Fill_SecurityGrid_Templatewise##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        string securityid = str[0];
                        FillSecurity_ByTemplate(str[0].ToString());//Show Security settings
                        DisplayTab("Security");
                        SecurityRadioSelection(str[0].ToString()); ; //To Make Radio Button Selection Proper
                        ((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["SECURITYID"] = str[0].ToString();
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                    }
                    else if (Request[postEventArgumentID].Contains("PerformSave"))//Save and apply
                    {
                        // The argument has the form PerformSave##profile##content##close##version.
                        // The grid values are first merged into a copy of the ProfileProperty
                        // table held in ViewState.
                        string[] str = Request[postEventArgumentID].Replace("PerformSave##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);//Get Id String 
                        string strProfile = str[0];
                        string strContent = str[1];
                        string strClose = str[2];
                        string strVersion = str[3];


                        ClsProfile objProfile = new ClsProfile();
                        DataTable tableDef;
                        tableDef = (DataTable)ViewState["ProfileProperty"];
                        Boolean blnIsExtProEnabled = false;
                        // An empty ExternalProfile value keeps the flag false instead of being
                        // passed to Convert.ToBoolean, which accepts "true" or "false" in any
                        // letter case.
                        if (ExternalProfile.Value != "")
                        {
                            blnIsExtProEnabled = Convert.ToBoolean(ExternalProfile.Value);
                        }
                        if (blnIsExtProEnabled)
                        {
                            DataTable blnCurProp = GetFileProfilePropertiesExternal();
                            tableDef = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, tableDef, ref blnCurProp);
                        }
                        else
                        {
                            tableDef = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, tableDef);
                        }

                        // A null tableDef skips both checks below and goes straight to
                        // PerformSave.
                        if (tableDef != null)
                        {
                            // The auto-filling check uses PROFILEID from the first row. Without
                            // auto filling, a non-empty validation result is shown after message
                            // A363, tab index 2 is activated, and nothing is saved.
                            if (!Common.IsAutoFillingApplied(tableDef.Rows[0]["PROFILEID"].ToString()))
                            {
                                string strValidationResult = objProfile.ValidateFileFolderProfilePropertiesValues(tableDef);
                                if (strValidationResult != "")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + msg.A363 + "\\n{0}\");", strValidationResult), true);
                                    pageControlProperty.ActiveTabIndex = 2;
                                    return;
                                }
                            }
                            else
                            {
                                // With auto filling applied on an FD id, an enabled property grid
                                // blocks the save with message A511 and switches to tab index 2.
                                if (FFID.StartsWith("FD"))
                                {
                                    if (GrdProfileProps.Enabled == true)
                                    {
                                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + msg.A511 + "\");", true);
                                        pageControlProperty.ActiveTabIndex = 2;
                                        return;
                                    }
                                }
                            }
                        }
                        // PerformSave receives the profile, content and version values. The close
                        // value only chooses what happens after a successful save.
                        if (PerformSave(strProfile, strContent, strVersion))
                        {
                            // A close value of "0" closes the page on the client. Any other value
                            // keeps it open and refreshes the active tab: index 6 reloads alerts,
                            // index 7 sections, and index 0 the icons for FD ids.
                            if (strClose == "0")
                            {
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ClosePropertyPage();", true);
                            }
                            else
                            {
                                if (pageControlProperty.ActiveTabIndex == 6)
                                {
                                    LoadAlertTab();
                                }
                                else if (pageControlProperty.ActiveTabIndex == 7)
                                {
                                    LoadSectionTab();
                                }

                                else if (pageControlProperty.ActiveTabIndex == 0 && FFID.StartsWith("FD"))
                                {
                                    // Each icon file is checked on disk under images\Folder. A
                                    // missing file falls back to 2.png when ISFOLDER is "F" and to
                                    // 1.png otherwise, and only the second case also refreshes
                                    // imgIconFolder.
                                    if (((DataSet)ViewState["DSProperty"]).Tables["Other"].Rows[0]["ISFOLDER"].ToString() == "F")
                                    {
                                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + hdnIconId.Value + ".png")))
                                        {
                                            imgIcon.ImageUrl = "images\\Folder\\" + hdnIconId.Value + ".png";
                                        }
                                        else
                                        {
                                            imgIcon.ImageUrl = "images\\Folder\\2.png";
                                        }
                                    }
                                    else
                                    {
                                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + hdnIconId.Value + ".png")))
                                        {
                                            imgIcon.ImageUrl = "images\\Folder\\" + hdnIconId.Value + ".png";
                                        }
                                        else
                                        {
                                            imgIcon.ImageUrl = "images\\Folder\\1.png";
                                        }

                                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + folderIcon.Value.ToString() + ".png")))
                                        {
                                            imgIconFolder.ImageUrl = "images\\Folder\\" + folderIcon.Value.ToString() + ".png";
                                        }
                                        else
                                        {
                                            imgIconFolder.ImageUrl = "images\\Folder\\1.png";
                                        }


                                    }
                                }
                                // blnApply is reset to 0 on the client only when the page stays
                                // open after a successful save.
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "blnApply= 0;", true);
                                UpdateTab.Update();

                            }
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("ADDSTATICVALUE")) //Add Static Value for mapped file name
                    {
                        // The argument after ADDSTATICVALUE is URL-decoded and split on '_'. For
                        // example, "x_5_a♠b" gives KEY 5, "a" for the database call and the static
                        // value "b".
                        string[] str = HttpUtility.UrlDecode(Request[postEventArgumentID].Replace("ADDSTATICVALUE", "").ToString()).Split(new char[] { '_' });
                        DataTable CurProfProp = GetFileProfilePropertiesExternal();
                        bool blnIsExternalProfile = Convert.ToBoolean(ExternalProfile.Value);
                        using (ClsProfile objProfile = new ClsProfile())
                        {

                            // These three flags are set on this instance before it reads the grid
                            // values. The second ClsProfile instance below is created fresh and
                            // does not have them set.
                            objProfile.blnShowDynProp = true; //Fill all pproperties to store in Result Set
                            objProfile.blnFillInherited = true;

                            objProfile.blndynamicfilename = true;
                            if (blnIsExternalProfile)
                            {
                                DataTable CHval = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["ProfileProperty"], ref CurProfProp);
                                ViewState["ProfileProperty"] = CHval;
                            }
                            else
                            {
                                DataTable CHval = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["ProfileProperty"]);
                                ViewState["ProfileProperty"] = CHval;
                            }

                        }


                        // The flag is true for the rest of this branch and is set back to false at
                        // its end.
                        blnNewStaticValAdded = true;

                        DataTable bookUpdated = (DataTable)this.ViewState["ProfileProperty"];
                        int val = Convert.ToInt32(str[1]);
                        // A '♣' in the value is turned back into '_', since a raw '_' would
                        // already have split the argument above.
                        string strStaticValue = str[2].Split(new char[] { '♠' })[1];
                        if (strStaticValue.Contains("♣"))
                        {
                            strStaticValue = strStaticValue.Replace("♣", "_");
                        }
                        // Only the first row whose KEY equals the posted number gets the value.
                        // When no row matches, the table is unchanged.
                        DataRow[] dr = bookUpdated.Select("KEY ='" + val + "'");
                        if (dr.Length > 0)
                            dr[0]["PROPERTYVALUE"] = strStaticValue;

                        this.ViewState["ProfileProperty"] = bookUpdated;


                        DataTable Updated = (DataTable)this.ViewState["ProfileProperty"];

                        using (ClsProfile objProfile = new ClsProfile())
                        {
                            // The value is stored through AddStatcValuetoDB, keyed by the part
                            // before '♠', and then the profile values are read again for this id.
                            objProfile.AddStatcValuetoDB(strStaticValue, str[2].Split(new char[] { '♠' })[0]);
                            string profileid = Updated.Rows[0]["PROFILEID"].ToString();
                            DataTable[] DS_temp = objProfile.GetProfilePropertiesDBValues(profileid, FFID, true);
                            // The second returned table becomes CurProfilePropertyValues, and the
                            // last one drives the mapped name. When it has rows, a non-empty
                            // mapped name replaces txtName and the description is always reset.
                            CurProfilePropertyValues = DS_temp[1];

                            DataTable CurProfDT = DS_temp[DS_temp.Count() - 1];


                            if (CurProfDT.Rows.Count > 0)
                            {

                                string strMappedName = objProfile.SetMappedFileName("", CurProfDT, profileid, Updated, "");
                                if (strMappedName != "")
                                {
                                    txtName.Text = strMappedName;
                                }

                                txtDesc.Text = objProfile.SetMappedFileDescNotes(CurProfDT, profileid, Updated, true, "");

                            }
                        }
                        // The grid is rebound to the updated table, and its update panel is
                        // refreshed so the new value and any mapped name reach the client.
                        this.ViewState["ProfileProperty"] = Updated;
                        GrdProfileProps.DataSource = Updated;
                        GrdProfileProps.DataBind();
                        UpdateTab.Update();//Updating the Update panel( e.g Property Form Tab Update Panel)
                        blnNewStaticValAdded = false;
                    }

                    else if (Request[postEventArgumentID].ToString().StartsWith("DEPEN")) //dependency Lookup's look up
                    {
                        ArrayList alLookUpValues;
                        ArrayList alArrPropId;
                        ArrayList alArrRelPropId;
                        ArrayList alArrlkupreturn;

                        ArrayList alchngpropId = new ArrayList();
                        ArrayList alchngval = new ArrayList();


                        using (DBOperation.clsSQLDBOperation objClsDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr()))
                        {
                            // The argument has the form DEPEN<key>♠<value>, and both parts are
                            // URL-decoded. The grid's current values are saved to ViewState first,
                            // so the edited key is applied on top of them.
                            string strarg = Request[postEventArgumentID].ToString();
                            string[] str = strarg.Replace("DEPEN", "").Split(new char[] { '♠' });

                            string strKey = HttpUtility.UrlDecode(str[0]);
                            string strVal = HttpUtility.UrlDecode(str[1]);

                            DataTable CurProfProp = GetFileProfilePropertiesExternal();

                            if (Convert.ToBoolean(ExternalProfile.Value))
                            {
                                DataTable CHval = new ClsProfile().GetProfilePropertiesGridValues_External(GrdProfileProps, (DataTable)ViewState["ProfileProperty"], ref CurProfProp);
                                ViewState["ProfileProperty"] = CHval;
                            }
                            else
                            {
                                DataTable CHval = new ClsProfile().GetProfilePropertiesGridValues(GrdProfileProps, (DataTable)ViewState["ProfileProperty"]);
                                ViewState["ProfileProperty"] = CHval;
                            }



                            DataTable bookUpdated = (DataTable)this.ViewState["ProfileProperty"];
                            // The row with the matching KEY takes the new value and supplies the
                            // PROPERTYID. When no row matches, the property id stays empty.
                            DataRow[] propId = bookUpdated.Select("KEY ='" + strKey + "'");
                            string strpropId = "";
                            if (propId.Length > 0)
                            {
                                propId[0]["PROPERTYVALUE"] = strVal;
                                strpropId = propId[0]["PROPERTYID"].ToString();
                            }


                            this.ViewState["ProfileProperty"] = bookUpdated;

                            DataTable Updated = (DataTable)this.ViewState["ProfileProperty"];
                            alArrlkupreturn = new ArrayList();

                            DataSet result = new DataSet("DSLKP");
                            // FillDepenPropVal fills the result DataSet from the property id and
                            // value, and SetExternal_DS then receives that DataSet.
                            new ClsProfile().FillDepenPropVal(strpropId, strVal, ref alArrlkupreturn, ref CurProfProp, ref Updated, ref result);
                            SetExternal_DS(result);

                            this.ViewState["ProfileProperty"] = bookUpdated;

                            // cmbProfile must hold a value here, otherwise the ToString call
                            // throws and the catch reports it.
                            CurProfilePropertyValues = GetProfilePropertiesValueList(cmbProfile.Value.ToString());



                            GrdProfileProps.DataSource = bookUpdated;
                            GrdProfileProps.DataBind();

                            // Each list entry is KEY♠EDITMASK♠MASKTYPE♠SAMPLE, for example
                            // "7♠mask♠1♠sample". The list replaces the PropDS entry in hfPropDS.
                            ArrayList propval = new ArrayList();
                            foreach (System.Data.DataRow dr1 in bookUpdated.Rows)
                            {
                                propval.Add(dr1["KEY"].ToString() + "♠" + dr1["EDITMASK"].ToString() + "♠" + dr1["MASKTYPE"].ToString() + "♠" + dr1["SAMPLE"].ToString());
                            }

                            hfPropDS.Remove("PropDS");
                            hfPropDS.Set("PropDS", propval);
                            bookUpdated.Dispose();
                            GrdProfileProps.UpdateRow(2, true);

                        }

                    }
                    else if (Request[postEventArgumentID].Contains("confirmdelete##"))
                    {
                        // Both branches send the same parameters to DOCID_UPDATE_DELETION: the id,
                        // DBNull for DOCID and STARTFROM, and APPLYTOFILESFOLDER taken from the
                        // chkEditDelete box. Either way the popup is hidden and the token box is
                        // cleared and made editable.
                        DBOperation.clsSQLDBOperation objclsDbOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        ASPxPopupControl popupSecurityTemplate = this.Page.FindControl("popUpDeleteToken") as ASPxPopupControl;
                        ASPxCheckBox chkEditDeleteAll = popupSecurityTemplate.FindControl("chkEditDelete") as ASPxCheckBox;
                        ASPxPageControl propertyPageControl = this.Page.FindControl("pageControlProperty") as ASPxPageControl;
                        // In this branch txtToken is found through the page control itself, not
                        // through its first tab page.
                        ASPxTextBox txtToken = ((ASPxRoundPanel)propertyPageControl.FindControl("ASPxRoundPanel2")).FindControl("txtToken") as ASPxTextBox;

                        System.Collections.ArrayList paramListName = null;
                        System.Collections.ArrayList paramValuesName = null;

                        if (chkEditDeleteAll.Checked == true)
                        {
                            objclsDbOperation.OpenConnection();
                            paramListName = new System.Collections.ArrayList();
                            paramValuesName = new System.Collections.ArrayList();
                            paramListName.Add("FID");
                            paramListName.Add("DOCID");
                            paramListName.Add("STARTFROM");
                            paramListName.Add("APPLYTOFILESFOLDER");
                            paramValuesName.Add(FFID);
                            paramValuesName.Add(System.DBNull.Value);
                            paramValuesName.Add(System.DBNull.Value);
                            paramValuesName.Add(true);
                            popupSecurityTemplate.ShowOnPageLoad = false;
                        }
                        else
                        {
                            paramListName = new System.Collections.ArrayList();
                            paramValuesName = new System.Collections.ArrayList();
                            paramListName.Add("FID");
                            paramListName.Add("DOCID");
                            paramListName.Add("STARTFROM");
                            paramListName.Add("APPLYTOFILESFOLDER");
                            paramValuesName.Add(FFID);
                            paramValuesName.Add(System.DBNull.Value);
                            paramValuesName.Add(System.DBNull.Value);
                            paramValuesName.Add(false);
                            popupSecurityTemplate.ShowOnPageLoad = false;
                        }
                        objclsDbOperation.storeProcedureNonQuery("DOCID_UPDATE_DELETION", paramListName, paramValuesName);
                        objclsDbOperation.Dispose();
                        txtToken.ReadOnly = false;
                        txtToken.Text = "";
                        UpdateTab.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from a branch is passed to Common.Error_Display and is not
                // rethrown.
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs after normal completion, after the early returns and after caught errors,
                // so the client is always told to call HideProcessWindow().
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "HideProcessWindow", "HideProcessWindow();", true);
            }
        }
        #endregion
    }
}
