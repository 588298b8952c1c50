/*
 * Drives a tabbed ASP.NET page that collects the settings for a new cabinet and then creates it in
 * the database. Page_Load reads the posted event argument through postEventArgumentID. On the
 * first request it fills the folder template and audit controls. On later postbacks a tab name
 * loads that tab's grids, and a command string such as Update_GvSecurity##..., Update_Section##...
 * or Finish edits the working data. Work in progress lives between requests in Session (dtSection,
 * dtSecurity, SECTIONORDER) and in ViewState (dtProf, dsColumn and the cached template lists), and
 * the column and section button handlers edit those same tables in place. cabinet_commit turns all
 * of this state into parameter lists and calls NEWFOLDER, ADDSECTION for each section row and
 * ADDCABINETRESTRICTION, using one transaction that it starts itself.
 */
using System;
using System.Data;
using System.Collections;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Globalization;
using System.Threading;
using DevExpress.Web;
using System.Drawing;
using DBOperation;

namespace EvlaVia
{
    public partial class NewCabinet : System.Web.UI.Page
    {
        /// <summary>
        /// Inside bindAuditTemplateCombo and cmbAuditSelectionChanged, the using statements declare
        /// a local objAudit that hides this field within those blocks.
        /// </summary>
        ClsAudit objAudit;
        /// <summary>
        /// Built by cabinet_commit from the Finish argument. While it stays empty, NEWFOLDER
        /// receives DBNull for both STARTFROM and DOCID. ASP.NET creates a new page instance for
        /// each request, so this value starts empty on every postback.
        /// </summary>
        string STRDOCID = "";
        /// <summary>
        /// cabinet_commit appends to this value for each counter token rather than replacing it.
        /// With two counter tokens, their start values end up joined one after the other.
        /// </summary>
        string startingposition = "";
        /// <summary>
        /// Runs before Page_Load and before posted values are parsed, so that dates and numbers on
        /// every request use the culture named by the LNCulture app setting. The false argument
        /// makes the named culture's own formats apply rather than any overrides set on the server.
        /// </summary>
        protected override void InitializeCulture()
        {
            // LNCulture must hold a valid culture name, because the CultureInfo constructor throws
            // on a missing or unknown name.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Handles the page load in two passes. A tab name (General, Profile, Security, Columns,
        /// Sections, Alerts, Audit) is handled in the postback branch. The command chain below then
        /// checks the same argument again, and a tab name matches none of its tests. Any exception
        /// from either pass goes to Common.Error_Display, and the finally block always asks the
        /// client to hide its processing window.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Called first on every request, initial load or postback, before any control is
                // filled.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // FindControl returns null when dvDocIdViewer has no child with this ID. In
                    // that case the indexer assignment throws into the catch below.
                    ASPxHiddenField _phiddenfield = dvDocIdViewer.FindControl("ASPxHiddenField1") as ASPxHiddenField;
                    _phiddenfield["OPENFOR"] = "New";
                    // A fresh page always opens on the General tab.
                    pageNewCabinet.ActiveTabPage = pageNewCabinet.TabPages.FindByName("General");
                    // Clearing both tables means a section or security list left from an earlier
                    // use of this page in the same session is not carried into the new cabinet.
                    // When dtSecurity is null, cabinet_commit falls back to the default list from
                    // newCabinet("SECURITY").
                    Session["dtSection"] = null;
                    Session["dtSecurity"] = null;
                    clsSQLDBOperation objDB2 = new clsSQLDBOperation(Common.GetConnStr());
                    DataTable dtTemp;
                    objDB2.OpenConnection();
                    // Folder templates are listed by name. TEMPLATEID becomes the combo value that
                    // cabinet_commit later passes as TEMPLATEID to ADDCABINETRESTRICTION.
                    dtTemp = objDB2.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME " +
                                ",TEMPDESCRIPTION " +
                                " FROM FOLDERTEMPLATEMASTER ORDER BY TEMPLATENAME");

                    // A blank row is inserted at position 0 so the combo starts with no template
                    // chosen. An empty value makes cabinet_commit skip the ADDCABINETRESTRICTION
                    // call.
                    DataRow dr = dtTemp.NewRow();
                    dr["TEMPLATEID"] = "";
                    dr["TEMPLATENAME"] = "";
                    dr["TEMPDESCRIPTION"] = "";
                    dtTemp.Rows.InsertAt(dr, 0);
                    cmbTemplate.TextField = "TEMPLATENAME";
                    cmbTemplate.ValueField = "TEMPLATEID";
                    cmbTemplate.DataSource = dtTemp;
                    cmbTemplate.DataBind();
                    // The alert e-mail field is pre-filled with the logged-in user's address.
                    // cabinet_commit requires it to be a valid address whenever it is not blank.
                    txtUserEmail.Text = clsAppSetting.ApplicationSetting.UserEmail;
                    // The order matters here. The list must be bound before AT00000000 is
                    // selected, and cmbAuditSelectionChanged reads cmbAudit.Value to load that
                    // template's flags into the checkboxes. chkAuditTemplateChecked then disables
                    // the individual boxes and rebinds the combo, this time from the ViewState
                    // cache.
                    bindAuditTemplateCombo();
                    cmbAudit.ClientVisible = true;
                    cmbAudit.Value = "AT00000000";
                    cmbAuditSelectionChanged();
                    // With the template box checked, cabinet_commit sends the cmbAudit value as
                    // ATID and does not send a per-action AUDITVALUE string.
                    chkAuditTemplate.Checked = true;
                    chkAuditTemplateChecked();
                    chkAudit_Inherit.Checked = true;
                    // The connection stays open only while the folder template query runs.
                    objDB2.closeConnection();
                }
                else
                {
                    // The "General" case is deliberately left empty. That tab needs nothing
                    // reloaded on postback, and this branch keeps it from reaching the others.
                    if (Request[postEventArgumentID] == "General")
                    {

                    }
                    else if (Request[postEventArgumentID] == "Profile")
                    {
                        #region Profile
                        // Every visit to the Profile tab reloads the full profile list and caches
                        // it as ViewState dtProf. cabinet_commit uses the presence of dtProf to
                        // decide whether to read the user's choices from gvProfile or from a
                        // freshly fetched list.
                        gvProfile.ControlStyle.BackColor = Color.White;
                        using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                        {
                            DataTable dtTemp = new DataTable();
                            dtTemp = objNewCabinet.newCabinet("PROFILE");
                            this.ViewState["dtProf"] = dtTemp;
                            gvProfile.DataSource = dtTemp;
                            gvProfile.AutoGenerateColumns = true;
                            gvProfile.DataBind();
                            // Disposing a DataTable does not clear its rows, so the instance
                            // stored in ViewState stays usable and is serialized at the end of the
                            // request.
                            dtTemp.Dispose();
                        }
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "Security")
                    {
                        #region Security
                        // Loading the Security tab replaces Session dtSecurity with the default
                        // rights list, so any earlier manual or template edits are discarded.
                        using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                        {
                            DataTable dtTemp = new DataTable();
                            dtTemp = objNewCabinet.newCabinet("SECURITY");
                            Session["dtSecurity"] = null;
                            Session["dtSecurity"] = dtTemp;
                            gvSecurity.ControlStyle.BackColor = Color.White;
                            // Reverts to manual mode: the template box is unchecked, the add, edit
                            // and remove buttons are enabled, and the template combo is hidden.
                            // FillSecurityTemplate does the reverse.
                            chkSecurityTemplate.Checked = false;
                            btnSecAdd.ClientEnabled = btnSecEdit.ClientEnabled = btnSecRemove.ClientEnabled = true;
                            cmbSecurity.ClientVisible = false;
                            gvSecurity.DataSource = dtTemp;
                            gvSecurity.AutoGenerateColumns = true;
                            gvSecurity.DataBind();
                            dtTemp.Dispose();
                        }
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "Columns")
                    {
                        #region Coloumns
                        // Fills the three column grids from the defaults and stores the DataSet as
                        // ViewState dsColumn.
                        SetColumnChooser();

                        // All grids and arrow buttons stay locked until the customize box raises
                        // cutomColumn_check.
                        gvFileAssign.Enabled = false;
                        gvFileColumn.Enabled = false;
                        gvFileIndex.Enabled = false;
                        btnLeft.ClientEnabled = false;
                        btnRight.ClientEnabled = false;
                        btnTop.ClientEnabled = false;
                        btnBottom.ClientEnabled = false;
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "Sections")
                    {
                        #region Sections
                        // Creates a new empty section table in Session, replacing any earlier one.
                        // Because the table starts empty, every button that needs a row is
                        // switched off.
                        CreateSectionTable();
                        cmdUpSec.ClientEnabled = false;
                        cmdDownSec.ClientEnabled = false;
                        cmdEditSection.ClientEnabled = false;
                        cmdRemAllSec.ClientEnabled = false;
                        cmdRemoveSection.ClientEnabled = false;
                        // Restarts the 0 to 13 cycle that Update_Section advances on each new
                        // section.
                        Session["SECTIONORDER"] = 0;
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "Alerts")
                    {
                        #region Alerts
                        // The day and month pickers stay hidden until the client shows them.
                        // cabinet_commit reads cmbDay only for Weekly and cmbMonth only for
                        // Monthly.
                        cmbMonth.ClientVisible = false;
                        cmbDay.ClientVisible = false;
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "Audit" && clsAppSetting.ApplicationSetting.getSETAUDITSETTINGSright)
                    {
                        #region Audit
                        // Repeats the first-load audit defaults, so each visit to the tab discards
                        // earlier manual flag changes.
                        bindAuditTemplateCombo();
                        cmbAudit.ClientVisible = true;
                        cmbAudit.Value = "AT00000000";
                        cmbAuditSelectionChanged();
                        chkAuditTemplateChecked();
                        chkAudit_Inherit.Checked = true;
                        #endregion
                    }
                }

                // Command arguments are checked on every request. This includes the first load,
                // where a null argument skips the whole chain.
                if (Request[postEventArgumentID] != null)
                {
                    // Switches profiles to template mode. The grid is locked and the template list
                    // is shown and bound. Update_cmbProfile.Update() re-renders that panel in the
                    // partial postback.
                    if (Request[postEventArgumentID] == "profileChecked")
                    {
                        #region For Profile Template ComboBox Visible Change
                        gvProfile.Enabled = false;
                        cmbProfile.ClientVisible = true;
                        bindProfileTemplateCombo();
                        Update_cmbProfile.Update();
                        #endregion
                    }
                    // Back in manual mode, gvProfile is editable again, and cabinet_commit reads
                    // the ticked rows from it because chkProfileTemplate is unchecked.
                    if (Request[postEventArgumentID] == "profileUnChecked")
                    {
                        #region For Profile Template ComboBox Visible Change
                        gvProfile.Enabled = true;
                        cmbProfile.ClientVisible = false;
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "refresh_cmbprofile")
                    {
                        // Reloads gvProfile with the profiles of the template now selected in
                        // cmbProfile.
                        cmbProfileSlectionChanged();
                    }
                    else if (Request[postEventArgumentID] == "refresh_cmbsecurity")
                    {
                        // Replaces Session dtSecurity with the selected security template's rows,
                        // so cabinet_commit builds RIGHTVALUE and USERVALUE from them.
                        cmbSecuritySlectionChanged();
                    }
                    else if (Request[postEventArgumentID].Contains("Update_GvSecurity"))
                    {
                        #region Update GvSecurity
                        // The expected argument is "Update_GvSecurity##mode##id##name##rights".
                        // For example, "Update_GvSecurity##N##G1##Staff##101" yields mode N, UGID
                        // G1, UGName Staff and rights "101". With fewer than four parts,
                        // TempPost[3] throws and the error is reported through Error_Display.
                        string[] TempPost = Request[postEventArgumentID].Replace("Update_GvSecurity##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        string mode = TempPost[0];
                        string UGID = TempPost[1];
                        string UGName = TempPost[2];
                        string rights = TempPost[3];
                        // The rebind below shows the Session table as UpdateSecurity left it. If
                        // that table was missing, UpdateSecurity changed nothing.
                        UpdateSecurity(mode, UGID, UGName, rights);
                        gvSecurity.DataSource = (DataTable)Session["dtSecurity"];
                        gvSecurity.AutoGenerateColumns = true;
                        gvSecurity.DataBind();
                        btnSecAdd.ClientEnabled = true;
                        btnSecEdit.ClientEnabled = true;
                        btnSecRemove.ClientEnabled = true;
                        cmbSecurity.ClientVisible = false;
                        // Re-renders the tab panel so the rebuilt grid and the re-enabled buttons
                        // reach the browser in the partial postback.
                        UpdateTab.Update();
                        #endregion
                    }
                    else if (Request[postEventArgumentID].Contains("remove_securityright"))
                    {
                        #region Remove Securitu
                        // The expected argument is "remove_securityright##guid". Only the first
                        // part after the prefix is used.
                        string[] TempPost = Request[postEventArgumentID].Replace("remove_securityright##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        string guid = TempPost[0];
                        Remove_SecurityRights(guid);
                        btnSecAdd.ClientEnabled = true;
                        btnSecEdit.ClientEnabled = true;
                        btnSecRemove.ClientEnabled = true;
                        cmbSecurity.ClientVisible = false;
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "auditChecked")
                    {
                        #region For Audit Combo Visible Changed
                        // Checking the audit template box locks the per-action boxes. The flags of
                        // the current cmbAudit selection are then reapplied, so the boxes show
                        // what the template will set.
                        chkAuditTemplateChecked();
                        cmbAuditSelectionChanged();
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "refresh_cmbaudit")
                    {
                        // Re-reads the flags for the newly selected audit template into the
                        // checkboxes.
                        cmbAuditSelectionChanged();
                    }
                    else if (Request[postEventArgumentID].Contains("Update_Section"))
                    {
                        #region Update Section
                        // The expected argument is
                        // "Update_Section##mode##name##desc##color##row##default", which needs six
                        // parts. For example, "Update_Section##N##Letters##null##255##0##0" adds a
                        // section named Letters with an empty description and colour number 255.
                        string[] TempPost = Request[postEventArgumentID].Replace("Update_Section##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        string mode = TempPost[0];
                        string name = TempPost[1];
                        string desc;
                        // The client sends the literal text null when there is no description, and
                        // it is stored as an empty string.
                        if (TempPost[2] == "null")
                        {
                            desc = "";
                        }
                        else
                        {
                            desc = TempPost[2];
                        }
                        string color = TempPost[3];
                        string rowindex = TempPost[4];
                        string defval = TempPost[5];
                        DataTable dtSection = new DataTable();
                        // Nothing changes unless the Sections tab has been opened, because
                        // CreateSectionTable is what puts dtSection into Session.
                        if (Session["dtSection"] != null)
                        {
                            dtSection = (DataTable)Session["dtSection"];
                            if (mode == "N")
                            {
                                // In a new row, ORDERINDEX is the row count plus one, so the first
                                // section gets 1 and the third gets 3. A new section is never the
                                // default. The COLORNO text must be an integer, or Convert.ToInt32
                                // throws a FormatException.
                                DataRow dr = dtSection.NewRow();
                                dr["SECTIONNAME"] = name;
                                dr["SECDESCRIPTION"] = desc;
                                dr["COLOR"] = "";
                                dr["COLORNO"] = Convert.ToInt32(color);
                                dr["ORDERINDEX"] = dtSection.Rows.Count + 1;
                                dr["DEFAULTSECTION"] = false;
                                dtSection.Rows.Add(dr);
                                // SECTIONORDER counts added sections modulo 14. After the 14th add
                                // it reaches 14 and falls back to 0, so it always stays between 0
                                // and 13.
                                Session["SECTIONORDER"] = Convert.ToInt16(Session["SECTIONORDER"]) + 1;
                                if (Convert.ToInt16(Session["SECTIONORDER"]) >= 14)
                                {
                                    Session["SECTIONORDER"] = 0;
                                }
                            }
                            else if (mode == "E")
                            {
                                // Edit mode updates the row at the index the client sent, which
                                // assumes the grid lists rows in table order. ORDERINDEX and
                                // DEFAULTSECTION are left unchanged.
                                DataRow dr = dtSection.Rows[Convert.ToInt32(rowindex)];
                                dr["SECTIONNAME"] = name;
                                dr["SECDESCRIPTION"] = desc;
                                dr["COLORNO"] = Convert.ToInt32(color);
                                dtSection.AcceptChanges();
                            }
                            gvSection.DataSource = dtSection;
                            gvSection.DataBind();
                            // Moving up or down needs at least two rows. Editing and removing need
                            // at least one.
                            if (gvSection.VisibleRowCount > 1)
                            {
                                cmdUpSec.ClientEnabled = true;
                                cmdDownSec.ClientEnabled = true;
                            }
                            else
                            {
                                cmdUpSec.ClientEnabled = false;
                                cmdDownSec.ClientEnabled = false;
                            }
                            if (gvSection.VisibleRowCount > 0)
                            {
                                cmdEditSection.ClientEnabled = true;
                                cmdRemAllSec.ClientEnabled = true;
                                cmdRemoveSection.ClientEnabled = true;
                            }
                            else
                            {
                                cmdEditSection.ClientEnabled = false;
                                cmdRemAllSec.ClientEnabled = false;
                                cmdRemoveSection.ClientEnabled = false;
                            }
                        }
                        UpdateTab.Update();
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "FillSecurityTemplate")
                    {
                        #region Fill Security Template
                        // Template mode for security: manual editing buttons are disabled while
                        // the template list is shown and bound.
                        btnSecAdd.ClientEnabled = false;
                        btnSecEdit.ClientEnabled = false;
                        btnSecRemove.ClientEnabled = false;
                        cmbSecurity.ClientVisible = true;
                        bindSecurityTemplateCombo();
                        #endregion
                    }
                    else if (Request[postEventArgumentID] == "cutomColumn_check")
                    {
                        #region Cutome Column Visiblity
                        // Every grid and arrow button follows the customize box. When the box is
                        // checked, cabinet_commit sends the assigned columns as PROPERTYVALUES and
                        // ORDERINDEX.
                        gvFileAssign.Enabled = chkCustomize.Checked;
                        gvFileColumn.Enabled = chkCustomize.Checked;
                        gvFileIndex.Enabled = chkCustomize.Checked;
                        btnRight.ClientEnabled = chkCustomize.Checked;
                        btnLeft.ClientEnabled = chkCustomize.Checked;
                        btnTop.ClientEnabled = chkCustomize.Checked;
                        btnBottom.ClientEnabled = chkCustomize.Checked;
                        // Focuses the first assigned column so that the left, up and down buttons
                        // have a row to act on.
                        if(gvFileAssign.VisibleRowCount>0)
                        {
                            gvFileAssign.FocusedRowIndex = 0;
                        }
                        #endregion
                    }
                    else if (Request[postEventArgumentID].Contains("Finish"))
                    {
                        // Contains rather than equality is used because the argument may also
                        // carry a document id pattern ending in Finish. cabinet_commit parses any
                        // argument that is not exactly "Finish".
                        cabinet_commit();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // The "alert" key is used only here, so this block is added once per request. It
                // runs after errors and after the early returns from cabinet_commit, so the
                // client's processing window is always closed.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        #region Profile Functions
        #region protected functions
        /// <summary>
        /// Each data row's template checkbox and radio button get a client name ending in the row's
        /// visible index. For example, row 3 yields chkAdd3 and rbDefault3, which lets client
        /// script address a single row.
        /// </summary>
        protected void gvProfile_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            // Header, footer and group rows have no template controls to rename.
            if (e.RowType != GridViewRowType.Data) return;
            GridViewDataColumn AddColumn = (sender as ASPxGridView).Columns["ADD"] as GridViewDataColumn;
            if (AddColumn != null)
            {
                ASPxCheckBox chkAdd = (sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, AddColumn, "chkAdd") as ASPxCheckBox;
                if (chkAdd != null)
                    chkAdd.ClientInstanceName = "chkAdd" + e.VisibleIndex.ToString();
            }
            GridViewDataColumn dcDefault = (sender as ASPxGridView).Columns["DEFAULTPROFILE"] as GridViewDataColumn;
            if ((dcDefault != null))
            {
                ASPxRadioButton rbDefault = (sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, dcDefault, "rbDefault") as ASPxRadioButton;
                if (rbDefault != null)
                    rbDefault.ClientInstanceName = "rbDefault" + e.VisibleIndex.ToString();
            }
        }
        #endregion


        #region Loading Panel
        //To Hide Loading Panel
        private void HideLoadingPanel()
        {
            // Registers client code that hides the _lpCabinet loading panel. The script key is
            // empty, the same key used by showLoadingPanel and by the final cabinet_commit script.
            // ScriptManager keeps only the first block registered under a given type and key in
            // one request.
            try
            {
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "_lpCabinet.Hide();", true);
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //To Show Loading Panel
        private void showLoadingPanel()
        {
            // Registers client code that shows the _lpCabinet loading panel, under the same empty
            // key as HideLoadingPanel.
            try
            {
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "_lpCabinet.Show();", true);
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion
        #endregion

        #region Profile Template Operations
        //Bind Profile Template Combobox
        private void bindProfileTemplateCombo()
        {
            // The first call fetches the PROFILETEMPLATE list and caches it in ViewState
            // dtProfTemp. Later postbacks bind from that cache without a database call, so
            // templates added elsewhere do not appear until the page is opened again.
            try
            {
                if (this.ViewState["dtProfTemp"] != null)
                {
                    cmbProfile.DataSource = (DataTable)this.ViewState["dtProfTemp"];
                    cmbProfile.ValueField = "TEMPLATEID";
                    cmbProfile.TextField = "TEMPNAME";
                    cmbProfile.DataBind();
                }
                else
                {
                    using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                    {
                        DataTable dtTemp = new DataTable();
                        dtTemp = objNewCabinet.newCabinet("PROFILETEMPLATE");
                        this.ViewState["dtProfTemp"] = dtTemp;
                        cmbProfile.DataSource = dtTemp;
                        cmbProfile.ValueField = "TEMPLATEID";
                        cmbProfile.TextField = "TEMPNAME";
                        cmbProfile.DataBind();
                        // Dispose does not empty the table, so the cached copy in ViewState still
                        // holds its rows.
                        dtTemp.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Combo box selection change profile template
        private void cmbProfileSlectionChanged()
        {
            // Needs a selected template, because a null cmbProfile.Value throws here and the error
            // is reported through Error_Display. This method does not write dtProf, so the grid
            // now shows template rows while dtProf still holds the full list loaded by the Profile
            // tab.
            try
            {
                using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                {
                    DataTable dtFolder = new DataTable();
                    dtFolder = objNewCabinet.fillProfileTemplate(cmbProfile.Value.ToString());
                    gvProfile.DataSource = dtFolder;
                    gvProfile.AutoGenerateColumns = true;
                    gvProfile.DataBind();
                    dtFolder.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Security Functions
        //Bind Security  Template Combobox
        private void bindSecurityTemplateCombo()
        {
            // Follows the same caching pattern as bindProfileTemplateCombo, keyed by
            // dtSecurityTemp and fed from newCabinet("SECURITYTEMPLATE").
            try
            {
                if (this.ViewState["dtSecurityTemp"] != null)
                {
                    cmbSecurity.DataSource = (DataTable)this.ViewState["dtSecurityTemp"];
                    cmbSecurity.ValueField = "TEMPLATEID";
                    cmbSecurity.TextField = "TEMPNAME";
                    cmbSecurity.DataBind();
                }
                else
                {
                    using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                    {
                        DataTable dtTemp = new DataTable();
                        dtTemp = objNewCabinet.newCabinet("SECURITYTEMPLATE");
                        this.ViewState["dtSecurityTemp"] = dtTemp;
                        cmbSecurity.DataSource = dtTemp;
                        cmbSecurity.ValueField = "TEMPLATEID";
                        cmbSecurity.TextField = "TEMPNAME";
                        cmbSecurity.DataBind();
                        dtTemp.Dispose();
                    }
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Combo box selection change security template
        private void cmbSecuritySlectionChanged()
        {
            // The template's rows replace Session dtSecurity entirely. Security edits made
            // afterwards through Update_GvSecurity apply to these rows.
            try
            {
                using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                {
                    DataTable dtSecurity = new DataTable();
                    dtSecurity = objNewCabinet.fillSecurityTemplate(cmbSecurity.Value.ToString());
                    Session["dtSecurity"] = dtSecurity;
                    gvSecurity.DataSource = dtSecurity;
                    gvSecurity.AutoGenerateColumns = true;
                    gvSecurity.DataBind();
                    dtSecurity.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Remove Selected Value Security
        private void Remove_SecurityRights(string guid)
        {
            // Removes the first row whose GUID matches the given value. Rows that come later with
            // the same GUID are kept. A missing Session table throws and is reported through
            // Error_Display.
            try
            {
                DataTable dsSecurity = new DataTable();
                dsSecurity = (DataTable)Session["dtSecurity"];
                foreach (DataRow dr in dsSecurity.Rows)
                {
                    if (dr["GUID"].ToString() == guid.ToString())
                    {
                        dr.Delete();
                        // Leaving the loop right after Delete means the Rows collection is not
                        // enumerated again once it may have changed.
                        break;
                    }
                }
                // AcceptChanges turns any Deleted mark into a real removal, so the row disappears
                // from both the grid and Session.
                dsSecurity.AcceptChanges();
                gvSecurity.DataSource = dsSecurity;
                gvSecurity.DataBind();
                Session["dtSecurity"] = dsSecurity;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Update Security Rights
        private void UpdateSecurity(string mode, string UGID, string UGName, string rights)
        {
            // The rights string is applied one character per column, starting at column 2, so
            // columns 0 and 1 are never touched. For example, rights "101" puts "1", "0" and "1"
            // into columns 2, 3 and 4. Mode E updates the row whose GUID equals UGID and does
            // nothing if none matches. Any other mode appends a new row with GUID and USER set. A
            // rights string longer than the row has columns throws and is reported through
            // Error_Display. If dtSecurity is missing from Session, nothing happens.
            DataRow dtrw = null;
            DataTable dsSecurity = new DataTable();
            try
            {
                
                if (Session["dtSecurity"] != null)
                {
                    dsSecurity = (DataTable)Session["dtSecurity"];
                    if (mode == "E")
                    {
                        for (int i = 0; i <= dsSecurity.Rows.Count - 1; i++)
                        {
                            if (dsSecurity.Rows[i]["GUID"].ToString() == UGID)
                            {
                                for (int j = 0; j <= rights.Length - 1; j++)
                                {
                                    dsSecurity.Rows[i][j + 2] = rights.Substring(j, 1);
                                }
                                break;
                            }
                        }
                    }
                    else
                    {
                        dtrw = dsSecurity.NewRow();
                        for (int i = 0; i <= rights.Length - 1; ++i)
                        {
                            dtrw[i + 2] = rights.Substring(i, 1);
                        }
                        dtrw["GUID"] = UGID;
                        dtrw["USER"] = UGName;
                        dsSecurity.Rows.Add(dtrw);
                    }
                    Session["dtSecurity"] = dsSecurity;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Audit Operations
        /// <summary>
        /// Locks chkAuditAll and all 28 per-action boxes, so the selected template alone decides
        /// the flags. It then shows cmbAudit and rebinds it. This method does not change
        /// chkAuditTemplate itself.
        /// </summary>
        private void chkAuditTemplateChecked()
        {
            try
            {
                chkAuditAll.ClientEnabled = false;
                chkAudit_View.ClientEnabled = false;
                chkAudit_ImportScan.ClientEnabled = false;
                chkAudit_Copy.ClientEnabled = false;
                chkAudit_Route.ClientEnabled = false;
                chkAudit_Rename.ClientEnabled = false;
                chkAudit_Move.ClientEnabled = false;
                chkAudit_CheckIn.ClientEnabled = false;
                chkAudit_CheckOut.ClientEnabled = false;
                chkAudit_Export.ClientEnabled = false;
                chkAudit_Print.ClientEnabled = false;
                chkAudit_UndoCheckout.ClientEnabled = false;
                chkAudit_Version.ClientEnabled = false;
                chkAudit_AuditSetting.ClientEnabled = false;
                chkAudit_ProfileChange.ClientEnabled = false;
                chkAudit_SecurityChange.ClientEnabled = false;
                chkAudit_OwnerChange.ClientEnabled = false;
                chkAudit_Delete.ClientEnabled = false;
                chkAudit_Restore.ClientEnabled = false;
                chkAudit_DeleteRecycleBin.ClientEnabled = false;
                chkAudit_Overwrite.ClientEnabled = false;
                chkAudit_DocNoteChange.ClientEnabled = false;
                chkAudit_Scanned.ClientEnabled = false;
                chkAudit_Shared.ClientEnabled = false;
                chkAudit_AssignFlag.ClientEnabled = false;
                chkAudit_WFComplete.ClientEnabled = false;
                chkAudit_WFCancel.ClientEnabled = false;
                chkAudit_WFInitiate.ClientEnabled = false;
                chkAudit_SharedSpace.ClientEnabled = false;
                cmbAudit.ClientVisible = true;
                bindAuditTemplateCombo();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Trigger for load  combobox items
        private void bindAuditTemplateCombo()
        {
            // Follows the same ViewState caching as the other template combos, keyed by
            // dtAuditTemp and filled by ClsAudit.Fill_AuditTemplate().
            try
            {
                if (this.ViewState["dtAuditTemp"] != null)
                {
                    cmbAudit.DataSource = (DataTable)this.ViewState["dtAuditTemp"];
                    cmbAudit.ValueField = "TEMPLATEID";
                    cmbAudit.TextField = "TEMPNAME";
                    cmbAudit.DataBind();
                }
                else
                {
                    using (ClsAudit objAudit = new ClsAudit())
                    {
                        DataTable dtTemp = new DataTable();
                        dtTemp = objAudit.Fill_AuditTemplate();
                        this.ViewState["dtAuditTemp"] = dtTemp;
                        cmbAudit.DataSource = dtTemp;
                        cmbAudit.ValueField = "TEMPLATEID";
                        cmbAudit.TextField = "TEMPNAME";
                        cmbAudit.DataBind();
                        dtTemp.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //Combo box selection change audit template
        private void cmbAuditSelectionChanged()
        {
            // AUDITFLG is a string of digit characters. Position 0 is skipped, and positions 1 to
            // 28 each drive one checkbox in the order that getAuditflags writes them. For example,
            // a flag string beginning "0110" checks View, checks ImportScan and unchecks Copy. A
            // cmbAudit.Value of null, or a flag string shorter than 29 characters, throws and is
            // reported through Error_Display.
            try
            {
                using (ClsAudit objAudit = new ClsAudit())
                {
                    DataTable dtAudTemp = new DataTable();
                    dtAudTemp = objAudit.Fill_AuditTemplate(cmbAudit.Value.ToString());
                    if (dtAudTemp.Rows.Count > 0)
                    {
                        // Each character is parsed to a number and then to a boolean. "0" means
                        // false, and any other digit means true.
                        chkAudit_View.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(1, 1)));
                        chkAudit_ImportScan.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(2, 1)));
                        chkAudit_Copy.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(3, 1)));
                        chkAudit_Route.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(4, 1)));
                        chkAudit_Rename.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(5, 1)));
                        chkAudit_Move.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(6, 1)));
                        chkAudit_CheckIn.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(7, 1)));
                        chkAudit_CheckOut.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(8, 1)));
                        chkAudit_Version.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(9, 1)));
                        chkAudit_AuditSetting.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(10, 1)));
                        chkAudit_ProfileChange.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(11, 1)));
                        chkAudit_SecurityChange.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(12, 1)));
                        chkAudit_OwnerChange.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(13, 1)));
                        chkAudit_Delete.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(14, 1)));
                        chkAudit_Restore.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(15, 1)));
                        chkAudit_DeleteRecycleBin.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(16, 1)));
                        // Export is read from position 17 and Print from position 20, matching the
                        // order used by getAuditflags rather than the order in
                        // chkAuditTemplateChecked.
                        chkAudit_Export.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(17, 1)));
                        chkAudit_Scanned.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(18, 1)));
                        chkAudit_Overwrite.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(19, 1)));
                        chkAudit_Print.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(20, 1)));
                        chkAudit_DocNoteChange.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(21, 1)));
                        chkAudit_UndoCheckout.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(22, 1)));
                        chkAudit_Shared.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(23, 1)));
                        chkAudit_AssignFlag.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(24, 1)));
                        chkAudit_WFInitiate.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(25, 1)));
                        chkAudit_WFComplete.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(26, 1)));
                        chkAudit_WFCancel.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(27, 1)));
                        chkAudit_SharedSpace.Checked = Convert.ToBoolean(Convert.ToInt16(dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(28, 1)));
                    }
                    // chkAuditAll ends up checked only when none of positions 1 to 22 holds "0".
                    // Positions 23 to 28 do not affect it. For example, a "0" at position 5 clears
                    // it.
                    chkAuditAll.Checked = true;
                    for (int i = 1; i <= 22; i++)
                    {
                        if (dtAudTemp.Rows[0]["AUDITFLG"].ToString().Substring(i, 1) == "0")
                        {
                            chkAuditAll.Checked = false;
                            break;
                        }
                    }
                    dtAudTemp.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Column Chooser Operations
        //Set the Column property
        private void SetColumnChooser()
        {
            // FillColumn_Default returns three tables: INDEX feeds gvFileIndex, DEFCOL feeds
            // gvFileColumn and ASSPRO feeds gvFileAssign. ASSPRO is the assigned list that
            // cabinet_commit sends. Storing the DataSet in ViewState lets the arrow handlers edit
            // the same tables on later postbacks.
            try
            {
                using (ClsColumn objClsColumn = new ClsColumn())
                {
                    using (DataSet dsDefColumn = objClsColumn.FillColumn_Default(0, false, ""))
                    {

                        ViewState["dsColumn"] = dsDefColumn;
                        gvFileIndex.ControlStyle.BackColor = Color.White;
                        gvFileIndex.DataSource = dsDefColumn.Tables["INDEX"];
                        gvFileIndex.DataBind();
                        gvFileColumn.ControlStyle.BackColor = Color.White;
                        gvFileColumn.DataSource = dsDefColumn.Tables["DEFCOL"];
                        gvFileColumn.DataBind();
                        gvFileAssign.ControlStyle.BackColor = Color.White;
                        gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                        gvFileAssign.DataBind();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        //To move the values fromleft to right grid
        protected void btnRight_Click(object sender, System.EventArgs e)
        {
            // Moves the focused row from one of the source grids into ASSPRO. hdnDefColumnClick
            // set to "false" picks the INDEX grid, and any other value picks DEFCOL. With no
            // focused row in the chosen grid, the handler returns before any table changes. The
            // grid's focused index is used directly as a table row index, which relies on each
            // grid showing rows in table order.
            try
            {
                DataSet dsDefColumn = (DataSet)ViewState["dsColumn"];
                DataRow dr;
                if (hdnDefColumnClick.Value == "false")
                {
                    if (gvFileIndex.FocusedRowIndex == -1)
                        return;
                    dr = dsDefColumn.Tables["ASSPRO"].NewRow();
                    dr["PROPERTYID"] = gvFileIndex.GetRowValues(gvFileIndex.FocusedRowIndex, "PROPERTYID");
                    dr["PROPERTYNAME"] = gvFileIndex.GetRowValues(gvFileIndex.FocusedRowIndex, "PROPERTYNAME");
                    // The new ORDERID is one more than the last assigned row's ORDERID. For
                    // example, if the last row holds 4, the new row gets 5.
                    dr["ORDERID"] = Convert.ToInt16(gvFileAssign.GetRowValues(gvFileAssign.VisibleRowCount - 1, "ORDERID")) + 1;
                    
                    dsDefColumn.Tables["ASSPRO"].Rows.Add(dr);
                    // AcceptChanges right after Delete turns the mark into a real removal, so
                    // indexes in the source table match the rebound grid again.
                    dsDefColumn.Tables["INDEX"].Rows[gvFileIndex.FocusedRowIndex].Delete();
                    dsDefColumn.Tables["INDEX"].AcceptChanges();
                    dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                    
                    gvFileIndex.DataSource = dsDefColumn.Tables["INDEX"];
                    gvFileIndex.DataBind();
                    // Keeps focus in range after the last row is moved. For example, with 5 rows
                    // and focus 4, the grid drops to 4 rows and focus becomes 3.
                    if (gvFileIndex.FocusedRowIndex >= gvFileIndex.VisibleRowCount)
                        gvFileIndex.FocusedRowIndex = gvFileIndex.VisibleRowCount - 1;
                    gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                    gvFileAssign.DataBind();
                }
                else
                {
                    if (gvFileColumn.FocusedRowIndex == -1)
                        return;
                    dr = dsDefColumn.Tables["ASSPRO"].NewRow();
                    dr["PROPERTYID"] = gvFileColumn.GetRowValues(gvFileColumn.FocusedRowIndex, "PROPERTYID");
                    dr["PROPERTYNAME"] = gvFileColumn.GetRowValues(gvFileColumn.FocusedRowIndex, "PROPERTYNAME");
                    dr["ORDERID"] = Convert.ToInt16(gvFileAssign.GetRowValues(gvFileAssign.VisibleRowCount - 1, "ORDERID")) + 1;
                    
                    dsDefColumn.Tables["ASSPRO"].Rows.Add(dr);
                    dsDefColumn.Tables["DEFCOL"].Rows[gvFileColumn.FocusedRowIndex].Delete();
                    dsDefColumn.Tables["DEFCOL"].AcceptChanges();
                    dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                    
                    gvFileColumn.DataSource = dsDefColumn.Tables["DEFCOL"];
                    gvFileColumn.DataBind();
                    gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                    gvFileAssign.DataBind();
                }
                // Any move means customizing is in progress, so every grid and arrow button is
                // unlocked.
                gvFileAssign.Enabled = true;
                gvFileColumn.Enabled = true;
                gvFileIndex.Enabled = true;
                btnLeft.ClientEnabled = true;
                btnRight.ClientEnabled = true;
                btnTop.ClientEnabled = true;
                btnBottom.ClientEnabled = true;
                HideLoadingPanel();
            }
            catch (Exception ex)
            {
                HideLoadingPanel();
                Common.Error_Display(ex);
            }
        }

        //To move the values from right to left grid
        protected void btnLeft_Click(object sender, System.EventArgs e)
        {
            // Sends the focused assigned column back to its source list, chosen by the PROPERTYID
            // prefix. IDs starting with "PR" go back to INDEX, and all other IDs go back to
            // DEFCOL. An ID shorter than two characters makes Substring throw, and the error is
            // reported through Error_Display.
            try
            {
                if (gvFileAssign.VisibleRowCount > 0)
                {
                    DataSet dsDefColumn = (DataSet)ViewState["dsColumn"];
                    DataRow dr;
                    
                    if (gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYID").ToString().Substring(0, 2) == "PR")
                    {
                        // INDEX rows receive only the id and the name. DEFCOL rows also keep
                        // ORDERID in column 2.
                        dr = dsDefColumn.Tables["INDEX"].NewRow();
                        dr[0] = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYID");
                        dr[1] = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYNAME");
                        dsDefColumn.Tables["INDEX"].Rows.Add(dr);
                        dsDefColumn.Tables["INDEX"].AcceptChanges();
                        gvFileIndex.DataSource = dsDefColumn.Tables["INDEX"];
                        gvFileIndex.DataBind();
                        // Focus moves to the returned row, which is appended at the end of its
                        // source grid. The other source grid loses focus, so btnRight then takes
                        // the grid indicated by hdnDefColumnClick.
                        gvFileIndex.FocusedRowIndex = gvFileIndex.VisibleRowCount - 1;
                        gvFileColumn.FocusedRowIndex = -1;
                    }
                    else
                    {
                        dr = dsDefColumn.Tables["DEFCOL"].NewRow();
                        dr[0] = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYID");
                        dr[1] = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYNAME");
                        dr[2] = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "ORDERID");
                        dsDefColumn.Tables["DEFCOL"].Rows.Add(dr);
                        dsDefColumn.Tables["DEFCOL"].AcceptChanges();
                        gvFileColumn.DataSource = dsDefColumn.Tables["DEFCOL"];
                        gvFileColumn.DataBind();
                        gvFileColumn.FocusedRowIndex = gvFileColumn.VisibleRowCount - 1;
                        gvFileIndex.FocusedRowIndex = -1;
                    }

                    // The assigned row is removed by the focused index while that index is still
                    // valid, before the grid is rebound. The remaining rows keep their ORDERID
                    // values, so a gap stays until btnTop or btnBottom renumbers the list.
                    dsDefColumn.Tables["ASSPRO"].Rows[gvFileAssign.FocusedRowIndex].Delete();
                    dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                    gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                    gvFileAssign.DataBind();

                    // Pulls focus back onto the new last row when the removed row was at the end.
                    if (gvFileAssign.FocusedRowIndex >= gvFileAssign.VisibleRowCount)
                        gvFileAssign.FocusedRowIndex = gvFileAssign.VisibleRowCount - 1;
                    gvFileAssign.Enabled = true;
                    gvFileColumn.Enabled = true;
                    gvFileIndex.Enabled = true;
                    btnLeft.ClientEnabled = true;
                    btnRight.ClientEnabled = true;
                    btnTop.ClientEnabled = true;
                    btnBottom.ClientEnabled = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        //to decrement the ordering
        protected void btnTop_Click(object sender, System.EventArgs e)
        {
            // Moves the focused assigned column up by one position. The handler returns on row 0.
            // With no focus (index -1), RemoveAt throws and the error is reported through
            // Error_Display.
            try
            {
                DataSet dsDefColumn = (DataSet)ViewState["dsColumn"];
                DataRow dr;
                //get selected rowindex
                int index = gvFileAssign.FocusedRowIndex;
                //validate for first index
                if (index == 0)
                    return;
                // The id and name are copied out first, because RemoveAt below drops the original
                // row.
                string strFID = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYID").ToString();
                string strProperty = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYNAME").ToString();
                //create row
                dr = dsDefColumn.Tables["ASSPRO"].NewRow();
                // Only columns 0 to 2 are copied into the replacement row. Column 2 gets a
                // provisional value that the renumbering loop overwrites.
                dr[0] = strFID;
                dr[1] = strProperty;
                dr[2] = index;
                //delete selected row
                dsDefColumn.Tables["ASSPRO"].Rows.RemoveAt(index);
                // RemoveAt followed by InsertAt one place earlier performs the swap. For example,
                // with A, B, C and focus 2, C is removed and reinserted at 1, giving A, C, B.
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                //inset a new row
                dsDefColumn.Tables["ASSPRO"].Rows.InsertAt(dr, index - 1);
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                //update order index
                for (int i = 0; i <= dsDefColumn.Tables["ASSPRO"].Rows.Count - 1; i++)
                {
                    // Renumbers ORDERID to 1..n in row order, which also closes gaps left by
                    // btnLeft. In the example, A, C, B become 1, 2, 3.
                    dsDefColumn.Tables["ASSPRO"].Rows[i]["ORDERID"] = (i+1);
                }
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                gvFileAssign.DataBind();
                // Focus follows the moved row to its new index.
                gvFileAssign.FocusedRowIndex = index - 1;

                gvFileAssign.Enabled = true;
                gvFileColumn.Enabled = true;
                gvFileIndex.Enabled = true;
                btnLeft.ClientEnabled = true;
                btnRight.ClientEnabled = true;
                btnTop.ClientEnabled = true;
                btnBottom.ClientEnabled = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        //to increment order index
        protected void btnBottom_Click(object sender, System.EventArgs e)
        {
            // Mirror of btnTop_Click. The handler returns on the last row and otherwise moves the
            // focused column down one place. For example, with A, B, C and focus 0, A is removed
            // and reinserted at 1, giving B, A, C with focus 1.
            try
            {
                DataSet dsDefColumn = (DataSet)ViewState["dsColumn"];
                DataRow dr;
                //get selected rowindex
                int index = gvFileAssign.FocusedRowIndex;
                //validate for last index
                if (index == gvFileAssign.VisibleRowCount - 1)
                    return;
                
                // The values are captured before RemoveAt deletes the source row.
                string strFID = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYID").ToString();
                string strProperty = gvFileAssign.GetRowValues(gvFileAssign.FocusedRowIndex, "PROPERTYNAME").ToString();
                //create row
                dr = dsDefColumn.Tables["ASSPRO"].NewRow();
                dr[0] = strFID;
                dr[1] = strProperty;
                dr[2] = index;
                //delete selected row
                dsDefColumn.Tables["ASSPRO"].Rows.RemoveAt(index);
                // After the removal, index + 1 refers to the slot just after the old neighbour,
                // which is what makes the swap work.
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                //inset a new row
                dsDefColumn.Tables["ASSPRO"].Rows.InsertAt(dr, index+1);
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                //update order index
                for (int i = 0; i <= dsDefColumn.Tables["ASSPRO"].Rows.Count - 1; i++)
                {
                    // ORDERID again becomes 1..n, matching the new row order.
                    dsDefColumn.Tables["ASSPRO"].Rows[i]["ORDERID"] = (i + 1);
                }
                dsDefColumn.Tables["ASSPRO"].AcceptChanges();
                gvFileAssign.DataSource = dsDefColumn.Tables["ASSPRO"];
                gvFileAssign.DataBind();
                
                gvFileAssign.FocusedRowIndex = index +1;

                gvFileAssign.Enabled = true;
                gvFileColumn.Enabled = true;
                gvFileIndex.Enabled = true;
                btnLeft.ClientEnabled = true;
                btnRight.ClientEnabled = true;
                btnTop.ClientEnabled = true;
                btnBottom.ClientEnabled = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        #region Section operations
        //To Check default section Radio button
        protected void gvSection_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            // Each data row's default-section checkbox gets the client name chkDefault plus the
            // visible index, so row 2 becomes chkDefault2.
            try
            {
                if (e.RowType != GridViewRowType.Data) return;
                GridViewDataColumn dcDefault = (sender as ASPxGridView).Columns["DEFAULTSECTION"] as GridViewDataColumn;
                if (dcDefault != null)
                {
                    ASPxCheckBox chkDefault = (sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, dcDefault, "chkDefault") as ASPxCheckBox;
                    if (chkDefault != null)
                        chkDefault.ClientInstanceName = "chkDefault" + e.VisibleIndex.ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        //To Change Cell color
        protected void gvSection_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            // Paints the COLORNO cell with its own colour in both the background and the text, so
            // the cell shows a plain colour swatch and hides the number. Color.FromArgb reads the
            // int as a 32-bit ARGB value; for example, -65536 is opaque red. The value must be a
            // boxed int for the cast to work. Update_Section stores it through Convert.ToInt32,
            // which satisfies that.
            try
            {
                if (e.DataColumn.FieldName == "COLORNO")
                {
                    e.Cell.BackColor = Color.FromArgb((int)e.CellValue);
                    e.Cell.ForeColor = Color.FromArgb((int)e.CellValue);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //To add a new section
        private void CreateSectionTable()
        {
            try
            {
                // Defines the columns that Update_Section, the up and down handlers and
                // cabinet_commit read by name. ORDERINDEX is a double, and COLOR and COLORNO take
                // any object.
                DataTable tbSection = new DataTable();
                tbSection.TableName = "SECTION";
                tbSection.Columns.Add("SECTIONNAME");
                tbSection.Columns.Add("SECDESCRIPTION");
                tbSection.Columns.Add("COLOR", Type.GetType("System.Object"));
                tbSection.Columns.Add("COLORNO", Type.GetType("System.Object"));
                tbSection.Columns.Add("ORDERINDEX", Type.GetType("System.Double"));
                tbSection.Columns.Add("DEFAULTSECTION", Type.GetType("System.Boolean"));
                // The Session copy is the only working list of sections. Every section handler
                // reads and writes this instance.
                Session["dtSection"] = tbSection;
                gvSection.ControlStyle.BackColor = Color.White;
                gvSection.DataSource = tbSection;
                gvSection.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        //To Remove a section
        protected void cmdRemoveSection_Click( object sender, System.EventArgs e )
        {
            // Removes the focused section and updates the buttons. Removing a row can only lower
            // the count, so the up and down buttons are only ever switched off here. ORDERINDEX is
            // not renumbered, which does not reach the database because cabinet_commit sends grid
            // position plus one as SECORDID.
            DataTable dtSection = new DataTable();
            try
            {
                if ( Session["dtSection"] != null )
                {
                    dtSection = (DataTable)Session["dtSection"];
                    if ( dtSection.Rows.Count > 0 )
                    {
                        // The focused grid index is used as the table row index, which assumes the
                        // grid shows rows in table order.
                        dtSection.Rows[gvSection.FocusedRowIndex].Delete();
                        dtSection.AcceptChanges();
                        gvSection.DataSource = dtSection;
                        gvSection.DataBind();
                        if(( gvSection.VisibleRowCount <= 1 ))
                        {
                            cmdUpSec.ClientEnabled = false;
                            cmdDownSec.ClientEnabled = false;
                        }
                        if(( gvSection.VisibleRowCount > 0 ))
                        {
                            cmdEditSection.ClientEnabled = true;
                            cmdRemAllSec.ClientEnabled = true;
                            cmdRemoveSection.ClientEnabled = true;
                        }
                        else
                        {
                            cmdEditSection.ClientEnabled = false;
                            cmdRemAllSec.ClientEnabled = false;
                            cmdRemoveSection.ClientEnabled = false;
                        }
                    }
                }
            }
            catch ( Exception ex )
            {
                Common.Error_Display( ex );
            }
        }
        //To remove the complete Sections
        protected void cmdRemAllSec_Click( object sender, System.EventArgs e )
        {
            // Works on the Session table and rebinds the grid. All five section buttons are then
            // switched off, whatever the resulting row count.
            DataTable dtSection = new DataTable();
            try
            {
                if ( Session["dtSection"] != null )
                {
                    dtSection = (DataTable)Session["dtSection"];
                    for ( int i = 0; i <= ( dtSection.Rows.Count - 1 ); i++ )
                    {
                        dtSection.Rows[i].Delete();
                    }
                    dtSection.AcceptChanges();
                    gvSection.DataSource = dtSection;
                    gvSection.DataBind();
                    cmdUpSec.ClientEnabled = false;
                    cmdDownSec.ClientEnabled = false;
                    cmdEditSection.ClientEnabled = false;
                    cmdRemAllSec.ClientEnabled = false;
                    cmdRemoveSection.ClientEnabled = false;
                }
            }
            catch ( Exception ex )
            {
                Common.Error_Display( ex );
            }
        }
        //To swap two sections up
        protected void cmdUpSec_Click( object sender, System.EventArgs e )
        {
            // Swaps the focused section with the one above it. The row above is copied, removed,
            // and reinserted at the focused index. For example, with A, B, C and focus 2, B is
            // copied, removed to give A, C, and reinserted at 2 to give A, C, B; focus then moves
            // to 1, which is where C now sits. With focus on the first row, the index -1 lookup
            // throws and the error is reported through Error_Display.
            try
            {
                if ( gvSection.VisibleRowCount <= 0 ) return;
                DataTable dtSection = new DataTable();
                if ( Session["dtSection"] != null )
                {
                    dtSection = (DataTable)Session["dtSection"];
                    DataRow drTemp = dtSection.Rows[gvSection.FocusedRowIndex];
                    DataRow _dr = dtSection.Rows[gvSection.FocusedRowIndex - 1];
                    DataRow t;
                    string SECNAME = _dr["SECTIONNAME"].ToString();
                    string SECDESC = _dr["SECDESCRIPTION"].ToString();
                    int secColor = Convert.ToInt32( _dr["COLORNO"] );
                    bool defSec = Convert.ToBoolean( _dr["DEFAULTSECTION"] );
                    // The copy keeps the name, description, colour and default flag. COLOR is
                    // reset to an empty string.
                    t = dtSection.NewRow();
                    t["SECTIONNAME"] = SECNAME;
                    t["SECDESCRIPTION"] = SECDESC;
                    t["COLOR"] = "";
                    t["COLORNO"] = secColor;
                    t["ORDERINDEX"] = gvSection.FocusedRowIndex;
                    t["DEFAULTSECTION"] = defSec;
                    dtSection.Rows.RemoveAt(gvSection.FocusedRowIndex - 1);
                    dtSection.AcceptChanges();
                    dtSection.Rows.InsertAt( t, gvSection.FocusedRowIndex);
                    dtSection.AcceptChanges();
                    // Renumbers ORDERINDEX to 1..n after the swap.
                    for ( int i = 0; i <= ( dtSection.Rows.Count - 1 ); i++ )
                    {
                        dtSection.Rows[i]["ORDERINDEX"] = i + 1;
                    }
                    gvSection.DataSource = dtSection;
                    gvSection.DataBind();
                    gvSection.FocusedRowIndex = gvSection.FocusedRowIndex - 1;
                }
            }
            catch ( Exception ex )
            {
                Common.Error_Display( ex );
            }
        }
        //To swap two sections down
        protected void cmdDownSec_Click( object sender, System.EventArgs e )
        {
            // Swaps the focused section with the one below it. The focused row is copied, removed,
            // and reinserted one place lower. For example, with A, B, C and focus 0, A is removed
            // to give B, C and reinserted at 1 to give B, A, C; focus moves to 1, following A.
            try
            {
                if ( gvSection.VisibleRowCount <= 0 ) return;
                DataTable dtSection = new DataTable();
                if ( Session["dtSection"] != null )
                {
                    dtSection = (DataTable)Session["dtSection"];
                    DataRow tempDr = dtSection.Rows[gvSection.FocusedRowIndex];
                    DataRow tempRow;
                    string SECNAME = tempDr["SECTIONNAME"].ToString();
                    string SECDESC = tempDr["SECDESCRIPTION"].ToString();
                    int secColor = Convert.ToInt32( tempDr["COLORNO"] );
                    bool defSec = Convert.ToBoolean( tempDr["DEFAULTSECTION"] );
                    tempRow = dtSection.NewRow();
                    tempRow["SECTIONNAME"] = SECNAME;
                    tempRow["SECDESCRIPTION"] = SECDESC;
                    tempRow["COLOR"] = "";
                    tempRow["COLORNO"] = secColor;
                    // A provisional order value that the loop below overwrites with the final
                    // position.
                    tempRow["ORDERINDEX"] = gvSection.FocusedRowIndex + 1;
                    tempRow["DEFAULTSECTION"] = defSec;
                    dtSection.Rows.RemoveAt(gvSection.FocusedRowIndex);
                    dtSection.AcceptChanges();
                    dtSection.Rows.InsertAt( tempRow, gvSection.FocusedRowIndex + 1);
                    dtSection.AcceptChanges();
                    for ( int i = 0; i <= ( dtSection.Rows.Count - 1 ); i++ )
                    {
                        dtSection.Rows[i]["ORDERINDEX"] = i + 1;
                    }
                    gvSection.DataSource = dtSection;
                    gvSection.DataBind();
                    gvSection.FocusedRowIndex = Convert.ToInt32( gvSection.FocusedRowIndex ) + 1;
                }
            }
            catch ( Exception ex )
            {
                Common.Error_Display( ex );
            }
        }
        #endregion

        #region cabinet create
        /// <summary>
        /// Creates the cabinet once the user finishes. The steps are: parse the optional document
        /// id pattern, check the name and alert e-mail, flatten the security, profile, audit,
        /// column and alert choices into parallel parameter lists, call NEWFOLDER, then add
        /// sections and the template restriction. Validation failures return before any transaction
        /// is started, so only the database steps need a rollback.
        /// </summary>
        private void cabinet_commit()
        {
            bool blnTran = false;
            clsSQLDBOperation objDB1 = new clsSQLDBOperation(Common.GetConnStr());
            try
            {

                string[] array;
                int j;
                string k;
                string m;
                string n;

                string i = Request[postEventArgumentID];

                // An argument of exactly "Finish" means no document id pattern. Any other argument
                // holds pattern tokens separated by ♠.
                if (i.ToString() != "Finish")
                {
                    STRDOCID = "";
                    array = i.Split('♠');
                    ArrayList al2 = new ArrayList();
                    // The loop stops before the last piece, so the text after the final ♠ is not
                    // part of the pattern.
                    for (j = 0; j < array.Length - 1; j++)
                    {

                        // Whole tokens that equal the DI17, DI19 or DI21 resource texts become the
                        // placeholders <<CABNAME>>, <<FLFNAME>> and <<PFDNAME>>. Tokens that
                        // merely contain DI24 or DI26 become <<COUNTER>> or <<GLOBAL>>.
                        if (array[j].Trim() == Resources.messages.DI17.ToString())
                        {
                            al2.Add("<<CABNAME>>");
                        }
                        else if (array[j].Trim() == Resources.messages.DI19.ToString())
                        {
                            al2.Add("<<FLFNAME>>");
                        }
                        else if (array[j].Trim() == Resources.messages.DI21.ToString())
                        {
                            al2.Add("<<PFDNAME>>");
                        }
                        else if (array[j].Contains(Resources.messages.DI24.ToString()))
                        {
                            // A counter token must include a colon. The text after the first
                            // colon, with its < and > trimmed, is appended to startingposition and
                            // later sent as STARTFROM.
                            string[] cstring = array[j].Split(':');
                            startingposition = startingposition + cstring[1].Trim(new char[] { '<', '>' });
                            al2.Add("<<COUNTER>>");
                        }
                        else if (array[j].Contains(Resources.messages.DI26.ToString()))
                        {
                            string[] cstring = array[j].Split(':');
                            al2.Add("<<GLOBAL>>");

                        }
                        else
                        {
                            // Any other token is literal text with its < and > trimmed from both
                            // ends. For example, "<->" becomes "-".
                            al2.Add(array[j].Trim(new char[] { '<', '>' }));
                        }


                    }
                    // The pieces are joined in order. For example, <<CABNAME>>, - and <<COUNTER>>
                    // give STRDOCID "<<CABNAME>>-<<COUNTER>>".
                    for (int cc = 0; cc < al2.Count; cc++)
                    {
                        STRDOCID = STRDOCID + al2[cc].ToString();
                    }
                }



                using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                {
                    // validation_commit checks the trimmed cabinet name. On failure, the message
                    // quotes the name between the A362 and A7 texts, the General tab is shown, and
                    // the method ends without touching the database.
                    if (!objNewCabinet.validation_commit(txtCabName.Text.ToString().Trim()))
                    {
                        // Sets the icon image to images/Folder/<cabinetIcon value>.png before the
                        // page is returned with the message.
                        imgIcon.ImageUrl = "images/Folder/" + cabinetIcon.Value + ".png";
                        Common.ShowMessage( Resources.Resource.strDVTitle, Resources.messages.A362.ToString() + " ' " + txtCabName.Text.ToString().Trim() + "' " + Resources.messages.A7);
                        pageNewCabinet.ActiveTabPage = pageNewCabinet.TabPages.FindByName("General");
                        txtCabName.Focus();
                        return;
                    }
                }
                // A non-blank e-mail address must pass ValidEmailAddress.
                if (txtUserEmail.Text.Trim() != "")
                {
                    if (!GalbeRio.ModMain.ValidEmailAddress(txtUserEmail.Text.Trim()))
                    {
                        Common.ShowMessage("", Resources.messages.A294.ToString());
                        pageNewCabinet.ActiveTabPage = pageNewCabinet.TabPages.FindByName("Alerts");
                        txtUserEmail.Focus();
                        return;
                    }
                }
                else if (txtEmailAlertName.Text != "")
                {
                    // A blank e-mail address is allowed only when no alert name is given either.
                    Common.ShowMessage("", Resources.messages.A234.ToString());
                    pageNewCabinet.ActiveTabPage = pageNewCabinet.TabPages.FindByName("Alerts");
                    txtUserEmail.Focus();
                    return;
                }

                // k collects the rights, n the user or group ids, and m is a scratch buffer for
                // one row's rights.
                k = "";
                m = "";
                n = "";
                DataTable dtEntry = new DataTable();
                // If the Security tab was never opened and no template was applied, the default
                // rights list is fetched here.
                if (Session["dtSecurity"] == null)
                {
                    using (clsNewCabinet objClsCabinet = new clsNewCabinet())
                        dtEntry = objClsCabinet.newCabinet("SECURITY");
                }
                else
                    dtEntry = (DataTable)Session["dtSecurity"];
                // Rows whose column 0 holds GR0001 are skipped. For each other row, columns 2 to
                // 13 (twelve values) are joined into one group. Groups are separated by commas in
                // k, and the matching GUIDs are separated by commas in n. For example, two rows G1
                // and G2 produce n "G1,G2" and k "<12 digits>,<12 digits>".
                for (int jj = 0; jj <= dtEntry.Rows.Count - 1; jj++)
                {
                    if (dtEntry.Rows[jj][0].ToString() != "GR0001")
                    {
                        // The separator for n depends on k, which stays empty only until the first
                        // included row writes its rights in this same iteration.
                        if (string.IsNullOrEmpty(k.Trim()))
                            n = dtEntry.Rows[jj]["GUID"].ToString();
                        else
                            n = n + "," + dtEntry.Rows[jj]["GUID"].ToString();
                        if (string.IsNullOrEmpty(k.Trim()))
                        {
                            for (int z = 2; z <= 13; z++)
                            {
                                k = k + dtEntry.Rows[jj][z].ToString();
                            }
                        }
                        else
                        {
                            for (int z = 2; z <= 13; z++)
                            {
                                m = m + dtEntry.Rows[jj][z].ToString();
                            }
                            k = k + "," + m;
                            m = "";
                        }

                    }
                }
                //use SQL transactional logic do all inserts by calling a SQL procedure

                if (!objDB1.blnTran)
                {
                    // blnTran records that this method began the transaction. Commit and rollback
                    // below happen only in that case.
                    objDB1.BeginTran();
                    blnTran = true;
                }
                // The six lists run in parallel. Entry i of each describes the same NEWFOLDER
                // parameter: its name, value, type code, SQL type and size. Every Add to one list
                // must be matched in the others, or names and values drift apart.
                ArrayList alParamName = null;
                ArrayList alParaValue = null;
                ArrayList alParaType = null;
                ArrayList alOutput = null;
                ArrayList alDataType = null;
                ArrayList alObjSize = null;
                alParamName = new ArrayList();
                alParaValue = new ArrayList();
                alParaType = new ArrayList();
                alOutput = new ArrayList();
                alDataType = new ArrayList();
                alObjSize = new ArrayList();

                //Declaration
                alParamName.Add("OPERATION");
                // Each block below adds one parameter to all of the parallel lists.
                alParaValue.Add("IMPORT");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(10);
                alParamName.Add("FOLDER_STATUS");
                alParaValue.Add("NEWFOLDER");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(10);

                alParamName.Add("SRCFID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);

                alParamName.Add("UID");
                alParaValue.Add(clsAppSetting.ApplicationSetting.UserID);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(6);

                alParamName.Add("FHEAD");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);

                alParamName.Add("FNAME");
                alParaValue.Add(txtCabName.Text.Trim());
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                alObjSize.Add(250);

                alParamName.Add("FDESC");
                alParaValue.Add(txtCabDesc.Text.Trim());
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                alObjSize.Add(500);

                alParamName.Add("SECTIONID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);

                // The names and types for SEID and SEFLAG are added first. Their two values are
                // added together by the if below, in the same order.
                alParamName.Add("SEID");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);

                alParamName.Add("SEFLAG");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Bit);
                alObjSize.Add(1);

                // With the security template box checked, SEID carries the chosen template id.
                // Otherwise SEID is DBNull. SEFLAG is true in both cases.
                if (chkSecurityTemplate.Checked)
                {
                    alParaValue.Add(cmbSecurity.Value);
                    alParaValue.Add(true);
                }
                else
                {
                    alParaValue.Add(DBNull.Value);
                    alParaValue.Add(true);
                }

                alParamName.Add("RIGHTVALUE");
                // The trailing comma ends the last group. The size is k.Length + 1 so the extra
                // character fits. For example, k "abc" is sent as "abc," with size 4.
                alParaValue.Add(k + ",");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(k.Length + 1);

                alParamName.Add("USERVALUE");
                alParaValue.Add(n + ",");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(n.Length + 1);

                // In template mode, only PFID is sent, and PROFILEVALUE and DEFAULTVALUE are
                // DBNull.
                if (chkProfileTemplate.Checked)
                {
                    alParamName.Add("PFID");
                    alParaValue.Add(cmbProfile.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Char);
                    alObjSize.Add(10);

                    alParamName.Add("PROFILEVALUE");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);

                    alParamName.Add("DEFAULTVALUE");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);

                    alParamName.Add("PFFLAG");
                    alParaValue.Add(true);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Bit);
                    alObjSize.Add(1);
                }
                else
                {
                    alParamName.Add("PFID");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Char);
                    alObjSize.Add(10);
                    // propvalues and propdefault are kept in step: the nth profile id pairs with
                    // the nth default digit. For example, profile rows P1 (added, default), P2
                    // (not added) and P3 (added, not default) give "P1,P3" and "1,0".
                    string propvalues = "";
                    string propdefault = "";
                    int j2 = 0;
                    // If the Profile tab was never opened, dtProf is missing and the choices come
                    // from a freshly fetched list. Otherwise they come from the grid's template
                    // controls, which hold the user's ticks.
                    if(this.ViewState["dtProf"] == null)
                    {
                        DataTable dtTemp = new DataTable();
                        using (clsNewCabinet objNewCabinet = new clsNewCabinet())
                        {
                            dtTemp = objNewCabinet.newCabinet("PROFILE");
                        }
                        for (int i2 = 0; i2 <= dtTemp.Rows.Count - 1; i2++)
                        {
                            // ADD and DEFAULTPROFILE are parsed from their text, so they must read
                            // True or False. Any other text makes Convert.ToBoolean throw.
                            if (Convert.ToBoolean(dtTemp.Rows[i2]["ADD"].ToString()) == true)
                            {
                                if (j2 == 0)
                                {
                                    propvalues = dtTemp.Rows[i2]["PROFILEID"].ToString();
                                    if (Convert.ToBoolean(dtTemp.Rows[i2]["DEFAULTPROFILE"].ToString()) == true)
                                        propdefault = "1";
                                    else
                                        propdefault = "0";
                                    j2 = j2 + 1;
                                }
                                else
                                {
                                    if (Convert.ToBoolean(dtTemp.Rows[i2]["DEFAULTPROFILE"].ToString()) == true)
                                        propdefault = propdefault + ",1";
                                    else
                                        propdefault = propdefault + ",0";
                                    propvalues = propvalues + "," + dtTemp.Rows[i2]["PROFILEID"].ToString();
                                }
                            }
                        }
                        dtTemp.Dispose();
                    }
                    else
                    {
                      
                        GridViewDataColumn Check_Column = (GridViewDataColumn)this.gvProfile.Columns["ADD"] as GridViewDataColumn;
                        GridViewDataColumn Radio_Column = (GridViewDataColumn)this.gvProfile.Columns["DEFAULTPROFILE"] as GridViewDataColumn;
                        // Only rows whose add box is ticked are included.
                        for (int k22 = 0; k22 <= gvProfile.VisibleRowCount - 1; k22++)
                        {
                            if (((ASPxCheckBox)gvProfile.FindRowCellTemplateControl(k22, Check_Column, "CHKADD")).Checked == true)
                            {
                                ASPxRadioButton rbnDefault = (ASPxRadioButton)gvProfile.FindRowCellTemplateControl(k22, Radio_Column, "rbDefault");
                                if (j2 == 0)
                                {
                                    propvalues = gvProfile.GetRowValues(k22, "PROFILEID").ToString();
                                    if (((ASPxCheckBox)rbnDefault).Checked == true)
                                        propdefault = "1";
                                    else
                                        propdefault = "0";

                                    j2 = j2 + 1;
                                }
                                else
                                {
                                    if (((ASPxCheckBox)rbnDefault).Checked == true)
                                        propdefault = propdefault + ",1";
                                    else
                                        propdefault = propdefault + ",0";
                                    propvalues = propvalues + "," + gvProfile.GetRowValues(k22, "PROFILEID").ToString();
                                }
                            }
                        }
                    }
                    // The manual profile values are sent here with PFFLAG true, in the same
                    // position as in the template branch.
                    alParamName.Add("PROFILEVALUE");
                    alParaValue.Add(propvalues);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                    alParamName.Add("DEFAULTVALUE");
                    alParaValue.Add(propdefault);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                    alParamName.Add("PFFLAG");
                    alParaValue.Add(true);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Bit);
                    alObjSize.Add(1);
                }

                // In template mode the cmbAudit value is sent as ATID and AUDITVALUE is DBNull.
                if (chkAuditTemplate.Checked)
                {
                    alParamName.Add("ATID");
                    alParaValue.Add(cmbAudit.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Char);
                    alObjSize.Add(10);

                    alParamName.Add("ATFLAG");
                    alParaValue.Add(true);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Bit);
                    alObjSize.Add(1);

                    alParamName.Add("AUDITVALUE");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                }
                else
                {
                    alParamName.Add("ATID");
                    // blnAuditSettingCheck must hold an integer string. A value of 0 sends ATID
                    // AT00000001, and any other value sends DBNull. In both cases AUDITVALUE
                    // carries the manual flags.
                    if (Convert.ToBoolean(Convert.ToInt16(blnAuditSettingCheck.Value.ToString())) == false)
                        alParaValue.Add("AT00000001");
                    else
                        alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Char);
                    alObjSize.Add(10);
                    alParamName.Add("ATFLAG");
                    alParaValue.Add(true);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.Bit);
                    alObjSize.Add(1);
                    alParamName.Add("AUDITVALUE");
                    // This is the same 29-character string that cmbAuditSelectionChanged reads
                    // back.
                    string sAudited = getAuditflags();
                    alParaValue.Add(sAudited);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                }

                // With customizing on, ASSPRO is flattened in row order, and each value is
                // followed by a comma. For example, two rows PR01/1 and PR02/2 give "PR01,PR02,"
                // and "1,2,". An empty list sends DBNull for both.
                if (chkCustomize.Checked)
                {
                    string Columns = "";
                    string Columns1 = "";
                    // The dsColumn DataSet exists in ViewState only after the Columns tab has been
                    // opened.
                    DataSet dsDefColumn = (DataSet)ViewState["dsColumn"];
                    if (dsDefColumn.Tables.Count > 0)
                    {
                        for (int k1 = 0; k1 <= dsDefColumn.Tables["ASSPRO"].Rows.Count - 1; k1++)
                        {

                            if (Columns == "")
                            {
                                Columns = dsDefColumn.Tables["ASSPRO"].Rows[k1]["PROPERTYID"].ToString() + ",";
                                Columns1 = dsDefColumn.Tables["ASSPRO"].Rows[k1]["ORDERID"].ToString() + ",";
                            }
                            else
                            {
                                Columns = Columns + dsDefColumn.Tables["ASSPRO"].Rows[k1]["PROPERTYID"].ToString() + ",";
                                Columns1 = Columns1 + dsDefColumn.Tables["ASSPRO"].Rows[k1]["ORDERID"].ToString() + ",";
                            }
                        }
                    }
                    alParamName.Add("PROPERTYVALUES");
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                    if (string.IsNullOrEmpty(Columns))
                        alParaValue.Add(DBNull.Value);
                    else
                        alParaValue.Add(Columns);

                    alParamName.Add("ORDERINDEX");
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                    if (string.IsNullOrEmpty(Columns1))
                        alParaValue.Add(DBNull.Value);
                    else
                        alParaValue.Add(Columns1);
                }
                else
                {
                    // With customizing off, the default columns apply, so both parameters are sent
                    // as DBNull.
                    alParamName.Add("PROPERTYVALUES");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);

                    alParamName.Add("ORDERINDEX");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1000);
                }
                // These parameters are always sent as DBNull or fixed values when a new cabinet is
                // created.
                alParamName.Add("PROFILEID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(6);
                alParamName.Add("PROPERTYIDS");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(1000);
                alParamName.Add("PROPERTYVALS");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                alObjSize.Add(1000);
                alParamName.Add("CREATEDDATE");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.DateTime);
                alObjSize.Add(8);
                alParamName.Add("MODIFIEDDATE");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.DateTime);
                alObjSize.Add(8);
                alParamName.Add("ACCESSEDDATE");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.DateTime);
                alObjSize.Add(8);
                // FOLDERID is the only entry with type code 2. After the call, its value is read
                // back from alOutput[0] as the new cabinet's id.
                alParamName.Add("FOLDERID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(2);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);
                alParamName.Add("ICONID");
                alParaValue.Add(cabinetIcon.Value.ToString());
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Int);
                alObjSize.Add(2);
                

                // Alert flags are built only when blnEmailAlertSettingCheck parses to a non-zero
                // number. Otherwise ALERTFLAG is false and ALERTVALUE is an empty string. Both
                // branches add the ALERTFLAG name, and the shared type and size follow.
                string sEmailAlert = "";
                if (Convert.ToBoolean(Convert.ToInt16(blnEmailAlertSettingCheck.Value.ToString())) == true)
                {
                    sEmailAlert = getEmailAlertflags();
                    alParamName.Add("ALERTFLAG");
                    alParaValue.Add(true);
                }
                else
                {
                    alParamName.Add("ALERTFLAG");
                    alParaValue.Add(false);
                }
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Bit);
                alObjSize.Add(1);
                alParamName.Add("ALERTNAME");
                alParaValue.Add(txtEmailAlertName.Text);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                alObjSize.Add(250);
                alParamName.Add("USEREMAIL");
                alParaValue.Add(txtUserEmail.Text.Trim());
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                // The size is set to the trimmed address length plus one.
                alObjSize.Add(txtUserEmail.Text.Trim().Length + 1);
                alParamName.Add("ALERTVALUE");
                alParaValue.Add(sEmailAlert);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(1000);
                

                // FREQTYPE takes the combo's display text, while the branch below tests its Value.
                alParamName.Add("FREQTYPE");
                alParaValue.Add(cbAlertFrequency.Text);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(20);
                alParamName.Add("FREQDAY");
                // Only Weekly and Monthly carry a day: the weekday from cmbDay or the day from
                // cmbMonth. Every other frequency sends an empty string.
                if (cbAlertFrequency.Value.ToString() == "Weekly")
                    alParaValue.Add(cmbDay.Value.ToString());
                else if (cbAlertFrequency.Value.ToString() == "Monthly")
                    alParaValue.Add(cmbMonth.Value.ToString());
                else
                    alParaValue.Add("");
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(10);
                alParamName.Add("FREQTIME");
                alParaValue.Add(teAlert_at.Text);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.VarChar);
                alObjSize.Add(10);
                

                // Sends the inherit box state as a bit, whether or not an audit template is used.
                alParamName.Add("AUDITINHERIT");
                alParaValue.Add(chkAudit_Inherit.Checked);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Bit);
                alObjSize.Add(1);

                alParamName.Add("NOTES");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.NVarChar);
                alObjSize.Add(0);
                

                alParamName.Add("COLSHOWTOALL");
                alParaValue.Add(0);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Bit);
                alObjSize.Add(1);                

                alParamName.Add("FLAGID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Int);
                alObjSize.Add(4);

                alParamName.Add("WFID");
                alParaValue.Add(DBNull.Value);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Char);
                alObjSize.Add(10);

                alParamName.Add("DISPLAYPROFILE");
                alParaValue.Add(chkDisplayProf.Checked);
                alParaType.Add(1);
                alDataType.Add(SqlDbType.Bit);
                alObjSize.Add(1);


                // Without a document id pattern, both STARTFROM and DOCID are DBNull with size 1.
                if (STRDOCID == "")
                {
                    alParamName.Add("STARTFROM");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(1);

                    alParamName.Add("DOCID");
                    alParaValue.Add(DBNull.Value);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.NVarChar);
                    alObjSize.Add(1);
                }
                else
                {
                    // The sizes match the string lengths exactly. For example, a STRDOCID of 20
                    // characters is declared with size 20.
                    alParamName.Add("STARTFROM");
                    alParaValue.Add(startingposition);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.VarChar);
                    alObjSize.Add(startingposition.Length);

                    alParamName.Add("DOCID");
                    alParaValue.Add(STRDOCID);
                    alParaType.Add(1);
                    alDataType.Add(SqlDbType.NVarChar);
                    alObjSize.Add(STRDOCID.Length);
                }

                // alOutput is passed by reference so that output values can be returned. This call
                // and the ones below use objDB1, which holds the transaction.
                objDB1.storeProcedureNonQuery("NEWFOLDER", alParamName, alParaValue, alParaType, ref alOutput, alDataType, alObjSize);

                string strFID1 = null;
                // The new folder id links every ADDSECTION row and the template restriction to the
                // cabinet that was just created.
                strFID1 = alOutput[0].ToString();

                // The lists are cleared so they can be reused with the two-list overload, which
                // sends only names and values.
                alParamName.Clear();
                alParaValue.Clear();
                alParaType.Clear();
                alOutput.Clear();
                alDataType.Clear();
                alObjSize.Clear();

                // Sections are read from the grid, not the Session table. Each row becomes one
                // ADDSECTION call linked to the new FID.
                GridViewDataColumn Check_Column1 = (GridViewDataColumn)this.gvSection.Columns["DEFAULTSECTION"] as GridViewDataColumn;
                for (int j1 = 0; j1 <= gvSection.VisibleRowCount - 1; j1++)
                {
                    alParamName.Add("SECTIONNAME");
                    alParaValue.Add(gvSection.GetRowValues(j1, "SECTIONNAME"));
                    alParamName.Add("SECTIONDESC");
                    alParaValue.Add(gvSection.GetRowValues(j1, "SECDESCRIPTION"));
                    alParamName.Add("SECTIONCOLOR");
                    alParaValue.Add(gvSection.GetRowValues(j1, "COLORNO"));
                    alParamName.Add("SECORDID");
                    // SECORDID is the grid position plus one, so it always runs 1..n whatever
                    // ORDERINDEX holds.
                    alParaValue.Add(j1 + 1);
                    alParamName.Add("SECTYPE");
                    // Every section of this cabinet gets the same SECTYPE: the index selected in
                    // rdSections.
                    alParaValue.Add(rdSections.SelectedIndex);
                    alParamName.Add("FID");
                    alParaValue.Add(strFID1);
                    // The default flag comes from each row's template checkbox, so ticks made in
                    // the browser are included.
                    ASPxCheckBox chkDefault = (ASPxCheckBox)gvSection.FindRowCellTemplateControl(j1, Check_Column1, "chkDefault");
                    alParamName.Add("DEFAULTSECTION");
                    alParaValue.Add(chkDefault.Checked);
                    // The pair of lists is cleared after each call, so every section is sent with
                    // exactly seven parameters.
                    objDB1.storeProcedureNonQuery("ADDSECTION", alParamName, alParaValue);
                    alParamName.Clear();
                    alParaValue.Clear();
                }

                // The blank first entry of cmbTemplate has an empty value, so no restriction is
                // added when no template is chosen.
                if (cmbTemplate.Value != "" && cmbTemplate.Value != null)
                {
                    alParamName.Add("FOLDERID");
                    alParaValue.Add(strFID1);
                    alParamName.Add("TEMPLATEID");
                    alParaValue.Add(cmbTemplate.Value);
                    alParamName.Add("ICONID");
                    // A folderIcon value of -1 sends ICONID as DBNull. Any other value is passed
                    // through as text.
                    if (folderIcon.Value.ToString() == "-1")
                        alParaValue.Add(DBNull.Value);
                    else
                        alParaValue.Add(folderIcon.Value.ToString());
                    objDB1.storeProcedureNonQuery("ADDCABINETRESTRICTION", alParamName, alParaValue);

                    alParamName.Clear();
                    alParaValue.Clear();
                }

                // The commit covers NEWFOLDER, every ADDSECTION call and ADDCABINETRESTRICTION
                // together.
                if (blnTran)
                    objDB1.CommitTran();
                // Calls update_cabinet in the parent window. The empty key is shared with the
                // loading panel scripts, which are not registered on this path.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "parent.update_cabinet();", true);
            }
            catch (Exception ex)
            {
                // Rolls back only a transaction that this method began and that is still open.
                // Failures before BeginTran leave nothing to undo.
                if (blnTran && objDB1.blnTran)
                    objDB1.RollbackTran();
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Returns a fixed "0" followed by one digit per audit box, 29 characters in all. Box
        /// positions 1 to 28 match cmbAuditSelectionChanged. For example, with only View checked,
        /// the result is "01" followed by 27 zeros. If building the string fails, the error is
        /// reported and an empty string is returned.
        /// </summary>
        private string getAuditflags()
        {
            try
            {
                return "0" + Convert.ToInt32(chkAudit_View.Checked).ToString() + Convert.ToInt32(chkAudit_ImportScan.Checked).ToString() + Convert.ToInt32(chkAudit_Copy.Checked).ToString() + Convert.ToInt32(chkAudit_Route.Checked).ToString() + Convert.ToInt32(chkAudit_Rename.Checked).ToString() + Convert.ToInt32(chkAudit_Move.Checked).ToString() + Convert.ToInt32(chkAudit_CheckIn.Checked).ToString() + Convert.ToInt32(chkAudit_CheckOut.Checked).ToString() + Convert.ToInt32(chkAudit_Version.Checked).ToString() + Convert.ToInt32(chkAudit_AuditSetting.Checked).ToString() + Convert.ToInt32(chkAudit_ProfileChange.Checked).ToString() + Convert.ToInt32(chkAudit_SecurityChange.Checked).ToString() + Convert.ToInt32(chkAudit_OwnerChange.Checked).ToString() + Convert.ToInt32(chkAudit_Delete.Checked).ToString() + Convert.ToInt32(chkAudit_Restore.Checked).ToString() + Convert.ToInt32(chkAudit_DeleteRecycleBin.Checked).ToString() + Convert.ToInt32(chkAudit_Export.Checked).ToString() + Convert.ToInt32(chkAudit_Scanned.Checked).ToString() + Convert.ToInt32(chkAudit_Overwrite.Checked).ToString() + Convert.ToInt32(chkAudit_Print.Checked).ToString() + Convert.ToInt32(chkAudit_DocNoteChange.Checked).ToString() + Convert.ToInt32(chkAudit_UndoCheckout.Checked).ToString() + Convert.ToInt32(chkAudit_Shared.Checked).ToString() + Convert.ToInt32(chkAudit_AssignFlag.Checked).ToString() + Convert.ToInt32(chkAudit_WFInitiate.Checked).ToString() + Convert.ToInt32(chkAudit_WFComplete.Checked).ToString() + Convert.ToInt32(chkAudit_WFCancel.Checked).ToString() + Convert.ToInt32(chkAudit_SharedSpace.Checked).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        /// <summary>
        /// Returns 29 digits, one per alert box. The first digit comes from chkAlert_Inherit, and
        /// the rest follow the same action order as getAuditflags. For example, with only Inherit
        /// and View checked, the result is "11" followed by 27 zeros. If building the string fails,
        /// the error is reported and an empty string is returned.
        /// </summary>
        private string getEmailAlertflags()
        {
            try
            {
                return Convert.ToInt32(chkAlert_Inherit.Checked).ToString() + Convert.ToInt32(chkAlert_View.Checked).ToString() + Convert.ToInt32(chkAlert_ImportScan.Checked).ToString() + Convert.ToInt32(chkAlert_Copy.Checked).ToString() + Convert.ToInt32(chkAlert_Route.Checked).ToString() + Convert.ToInt32(chkAlert_Rename.Checked).ToString() + Convert.ToInt32(chkAlert_Move.Checked).ToString() + Convert.ToInt32(chkAlert_CheckIn.Checked).ToString() + Convert.ToInt32(chkAlert_Checkout.Checked).ToString() + Convert.ToInt32(chkAlert_Version.Checked).ToString() + Convert.ToInt32(chkAlert_AuditChange.Checked).ToString() + Convert.ToInt32(chkAlert_ProfileChange.Checked).ToString() + Convert.ToInt32(chkAlert_SecurityChange.Checked).ToString() + Convert.ToInt32(chkAlert_OwnerChange.Checked).ToString() + Convert.ToInt32(chkAlert_Delete.Checked).ToString() + Convert.ToInt32(chkAlert_Restore.Checked).ToString() + Convert.ToInt32(chkAlert_DeleteRecycleBin.Checked).ToString() + Convert.ToInt32(chkAlert_Export.Checked).ToString() + Convert.ToInt32(chkAlert_Scanned.Checked).ToString() + Convert.ToInt32(chkAlert_Overwrite.Checked).ToString() + Convert.ToInt32(chkAlert_Print.Checked).ToString() + Convert.ToInt32(chkAlert_DocNotesChange.Checked).ToString() + Convert.ToInt32(chkAlert_Undocheckout.Checked).ToString() + Convert.ToInt32(chkAlert_Shared.Checked).ToString() + Convert.ToInt32(chkAlert_AssignFlag.Checked).ToString()
                    + Convert.ToInt32(chkAlert_WFInitiate.Checked).ToString() + Convert.ToInt32(chkAlert_WFComplete.Checked).ToString() + Convert.ToInt32(chkAlert_WFCancel.Checked).ToString() + Convert.ToInt32(chkAlert_SharedSpace.Checked).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        #endregion
        #region WEB METHOD
        /// <summary>
        /// A static page method that client script can call without a postback. It opens its own
        /// connection, passes the given start value to DOCID_GLOBALCOUNTER as STARTFROM, and closes
        /// the connection. No page state is involved.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static void globalCounterEntry(string globalcounter)
        {

            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            ArrayList alParamName = null;
            ArrayList alParaValue = null;
            alParamName = new ArrayList();
            alParaValue = new ArrayList();
            alParamName.Add("STARTFROM");
            alParaValue.Add(globalcounter);
            // There is no try block here, so a database error goes back to the calling script as a
            // failed call.
            objDB.storeProcedureNonQuery("DOCID_GLOBALCOUNTER", alParamName, alParaValue);
            objDB.closeConnection();

        }
        [System.Web.Services.WebMethod]
        public static string GETGLOBAL_LOCALCOUNTER(string strfid)
        {
            // Returns the S column of the first row produced by DOCID_GETCURRENTPOSITION for the
            // given folder id, or an empty string when no row comes back.
            DataTable dt = new DataTable();
            string counter = "";
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            // A null id is treated as empty. Single quotes are doubled so the id stays inside one
            // SQL string literal.
            dt = objDB.cmdDataTable("SELECT S from DOCID_GETCURRENTPOSITION ('" + (strfid ?? "").Replace("'", "''") + "')");
            objDB.closeConnection();
            // Both branches give the first row's S, or an empty string when no row is returned.
            if (strfid == "FD99999999")
            {
                if (dt.Rows.Count > 0)
                    counter = dt.Rows[0]["S"].ToString();
                else
                    counter = "";
            }
            else
            {
                if (dt.Rows.Count > 0)
                    counter = dt.Rows[0]["S"].ToString();
            }
            return counter;


        }
        #endregion
        /// <summary>
        /// An empty handler. The checkbox state matters only when getEmailAlertflags reads it
        /// during cabinet_commit.
        /// </summary>
        protected void chkAlert_AssignFlag_CheckedChanged(object sender, EventArgs e)
        {
        }
        protected void UP_Unload( object sender, EventArgs e )
        {
            // Passes the update panel that raised Unload, together with this page, to
            // Common.RegisterUpdatePanel.
            Common.RegisterUpdatePanel( (UpdatePanel)sender, this.Page );
        }	
    }
}
