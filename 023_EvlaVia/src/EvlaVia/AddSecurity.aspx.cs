/*
 * Code-behind for a page that chooses users or groups and edits a rights pattern shown as twelve
 * check boxes: chk0 to chk8 in mnuRights and chkOther0 to chkOther2 in mnuOther. On first load in
 * mode "N" it fills the user and group list boxes, leaving out every GUID already in the session's
 * dtSecurity table. In any other mode it locks all tabs and loads one entry's saved pattern from
 * that table. A postback whose event argument contains Setrights_Group re-reads the read-only flag
 * and resets the boxes for that ID. hdnIsReadOnly must be set before either rights method runs,
 * because both read it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Globalization;
using System.Threading;
using System.Data;
using DevExpress.Web;
using System.Configuration;
using System.DirectoryServices;

namespace EvlaVia
{
    public partial class AddSecurity : System.Web.UI.Page
    {
        /// <summary>
        /// Each using block in this class assigns a new ClsSecurity here and disposes it at the
        /// block's end, so after a call the field refers to a disposed instance.
        /// </summary>
        ClsSecurity objSecurity;
        DataSet dsUG;
        DBOperation.clsSQLDBOperation DB;

        protected override void InitializeCulture()
        {
            // The culture name comes from the LNCulture app setting, and passing false ignores the
            // server user's regional overrides, so dates and numbers format the same on every
            // machine.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        public AddSecurity()
        {
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs before any branch, so every first load and every postback goes through the
                // login check.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {

                    if (Request["MODE"] == "N")
                    {
                        this.bindActiveTabpage();
                        pageNewSecurity.ActiveTabPage = pageNewSecurity.TabPages[0];
                    }
                    else
                    {

                        // In edit mode every tab is disabled on the client, so the user stays on
                        // the tab that set_group_rights_edit chooses.
                        for (int i = 0; i <= (pageNewSecurity.TabPages.Count - 1); i++)
                        {
                            pageNewSecurity.TabPages[i].ClientEnabled = false;
                        }
                        DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        DB.OpenConnection();
                        // IDs starting with "GR" take their read-only flag from GROUPMASTER. Any
                        // other ID uses the application-wide IsReadOnlyUser setting on this path,
                        // whereas the postback path queries USERMASTER.
                        if (Request["GUID"].ToString().StartsWith("GR"))
                        {
                            hdnIsReadOnly.Value = DB.cmdExecuteScalar("SELECT READONLYGROUP FROM GROUPMASTER WHERE GROUPID='" + Request["GUID"].ToString().Replace("'", "''") + "'", false).ToString();
                            DB.closeConnection();
                        }
                        else
                        {
                            hdnIsReadOnly.Value = clsAppSetting.ApplicationSetting.IsReadOnlyUser.ToString();
                            DB.closeConnection();
                        }
                        // Called only after hdnIsReadOnly is filled, because the method reads that
                        // flag to decide which boxes to load or disable.
                        set_group_rights_edit(Request["GUID"]);
                    }
                    if (Request["FFID"] != null)
                    {
                        // hdnOwnerRight is only written when FFID is present, and it stores the
                        // CHANGEOWNER check as the text "True" or "False".
                        if (Common.FileFolderRight(Request["FFID"].Trim(), RIGHT.CHANGEOWNER, null) == false)
                        {
                            hdnOwnerRight.Value = "False";
                        }
                        else
                        {
                            hdnOwnerRight.Value = "True";
                        }
                    }
                }
                else
                {
                    // Postbacks with any other event argument leave the controls as they are.
                    if (Request[postEventArgumentID].Contains("Setrights_Group"))
                    {
                        // Removes the prefix and keeps the text before the next "##". For example,
                        // "Setrights_Group##GR12##x" becomes "GR12##x" and then "GR12".
                        string groupId = Request[postEventArgumentID].Replace("Setrights_Group##", null).Split(new string[] { "##" }, StringSplitOptions.None)[0];                        
                        DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        DB.OpenConnection();
                        try
                        {
                            if (groupId.ToString().StartsWith("GR"))
                            {
                                hdnIsReadOnly.Value = DB.cmdExecuteScalar("SELECT READONLYGROUP FROM GROUPMASTER WHERE GROUPID='" + groupId.Replace("'", "''") + "'", false).ToString();
                            }
                            else
                            {
                                hdnIsReadOnly.Value = DB.cmdExecuteScalar("SELECT READONLYUSER FROM USERMASTER WHERE USERID='" + groupId.Replace("'", "''") + "'", false).ToString();
                            }
                        }
                        finally
                        {
                            // The connection is closed in finally, so it is released even if the
                            // scalar query throws before set_group_rights runs.
                            DB.closeConnection();
                        }
                        set_group_rights(groupId);
                        // An explicit Update is needed so the re-rendered check boxes reach the
                        // browser on a partial postback.
                        UpdatePanel1.Update();
                    }
                }


            }
            catch (Exception ex)
            {
                // Exceptions are reported through Common.Error_Display instead of propagating, so
                // the finally block below still runs.
                Common.Error_Display(ex);
            }
            finally
            {
                //hide updateprogress
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert",
                                    "HideProcessWindow();", true);

            }
        }

        /// <summary>
        /// Builds the lists for new mode. It takes the user and group tables from ClsSecurity and
        /// removes every entry already present in the session table, so nothing can be added twice.
        /// It then binds both list boxes and keeps the remaining DataSet in ViewState.
        /// </summary>
        private void bindActiveTabpage()
        {
            try
            {
                DataColumn[] idColumnDept = new DataColumn[1];
                DataColumn[] idColumnGroup = new DataColumn[1];

                using (objSecurity = new ClsSecurity())
                {
                    //method to fill user and group list
                    DataSet dsUserGroup = new DataSet();
                    DataTable dtExistingSecurity = new DataTable();

                    dsUserGroup = objSecurity.Fill_Users_Group();

                    idColumnDept[0] = dsUserGroup.Tables["USER"].Columns["USERID"];
                    // A primary key is required for Rows.Find below; without it Find throws
                    // instead of matching USERID.
                    dsUserGroup.Tables["USER"].PrimaryKey = idColumnDept;

                    idColumnGroup[0] = dsUserGroup.Tables["GROUP"].Columns["GROUPID"];
                    dsUserGroup.Tables["GROUP"].PrimaryKey = idColumnGroup;

                    if (Session["dtSecurity"] != null)
                    {
                        dtExistingSecurity = (DataTable)Session["dtSecurity"];
                        if (dtExistingSecurity.Rows.Count > 0)
                        {
                            for (int k = 0; k <= dtExistingSecurity.Rows.Count - 1; k++)
                            {
                                // Each existing GUID is looked up first among users and only then
                                // among groups. A GUID found in neither table is ignored.
                                DataRow drUsers = dsUserGroup.Tables["USER"].Rows.Find(dtExistingSecurity.Rows[k]["GUID"]);
                                if (drUsers != null)
                                {
                                    dsUserGroup.Tables["USER"].Rows.Remove(drUsers);
                                }
                                else
                                {
                                    DataRow drGroup = dsUserGroup.Tables["GROUP"].Rows.Find(dtExistingSecurity.Rows[k]["GUID"]);
                                    if (drGroup != null)
                                    {
                                        dsUserGroup.Tables["GROUP"].Rows.Remove(drGroup);
                                    }
                                }
                            }
                        }

                    }
                    this.lbUser.DataSource = dsUserGroup.Tables["USER"];
                    this.lbUser.ValueField = "USERID";
                    this.lbUser.TextField = "USERNAME";
                    this.lbUser.DataBind();
                    if (this.lbUser.Items.Count > 0)
                    {
                        // The first user is preselected when the list is not empty.
                        this.lbUser.Items[0].Selected = true;
                    }

                    this.lbGroups.DataSource = dsUserGroup.Tables["GROUP"];
                    this.lbGroups.ValueField = "GROUPID";
                    this.lbGroups.TextField = "GROUPNAME";
                    this.lbGroups.DataBind();
                    if (this.lbGroups.Items.Count > 0)
                    {
                        this.lbGroups.Items[0].Selected = true;
                    }

                    ViewState["dsUG"] = dsUserGroup;
                    // This clears the group selection that was just set, so only the user list
                    // starts with a selection.
                    this.lbGroups.SelectedIndex = -1;
                    dtExistingSecurity.Dispose();
                    dsUserGroup.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                
            }

            
        }

        /// <summary>
        /// Loads the check boxes for an ID chosen on postback. For a "GR" ID the pattern comes from
        /// ClsSecurity.getGroupRights: character i drives chk i and character i+9 drives chkOther
        /// i. For example, chkOther1 reads character 10, so the string needs at least 12
        /// characters. When the entry is read-only, only chk0 to chk2 keep values and the rest are
        /// disabled and cleared.
        /// </summary>
        private void set_group_rights(string groupId)
        {
            try
            {
                if (groupId.StartsWith("GR"))
                {
                    string rightMode = null;
                    using (objSecurity = new ClsSecurity())
                    {
                        rightMode = objSecurity.getGroupRights(groupId);
                    }
                    for (int i = 0; i <= 8; i++)
                    {
                        DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuRights.Items[0].FindControl("chk" + i);
                        if (hdnIsReadOnly.Value == "True")
                        {
                            if (i > 2)
                            {
                                chkBox.ClientEnabled = false;
                                chkBox.Checked = false;
                            }
                            else
                            {
                                // In read-only mode chk0 to chk2 keep their existing enabled state
                                // and only get their checked state from the pattern.
                                chkBox.Checked = (rightMode.Substring(i, 1) == "Y" ? true : false);
                            }
                        }
                        else
                        {
                            chkBox.ClientEnabled = true;
                            chkBox.Checked = (rightMode.Substring(i, 1) == "Y" ? true : false);
                        }
                        
                    }
                    for (int i = 0; i <= 2; i++)
                    {
                        DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuOther.Items[0].FindControl("chkOther" + i);
                        if (hdnIsReadOnly.Value == "True")
                        {
                            chkBox.ClientEnabled = false;
                            chkBox.Checked = false;
                        }
                        else
                        {
                            chkBox.ClientEnabled = true;
                            chkBox.Checked = (rightMode.Substring(i + 9, 1) == "Y" ? true : false);
                        }
                        
                    }
                }
                else
                {
                    // For IDs not starting with "GR" no pattern is read. Boxes are only enabled,
                    // or, when read-only, chk3 to chk8 and all chkOther boxes are disabled and
                    // cleared. Checked states are otherwise left as they were.
                    for (int i = 0; i <= 8; i++)
                    {
                        DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuRights.Items[0].FindControl("chk" + i);
                        if (hdnIsReadOnly.Value == "True")
                        {
                            if (i > 2)
                            {
                                chkBox.ClientEnabled = false;
                                chkBox.Checked = false;
                            }
                        }
                        else
                        {
                            chkBox.ClientEnabled = true;
                        }
                        
                    }
                    for (int i = 0; i <= 2; i++)
                    {
                        DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuOther.Items[0].FindControl("chkOther" + i);
                        if (hdnIsReadOnly.Value == "True")
                        {
                            chkBox.ClientEnabled = false;
                            chkBox.Checked = false;
                        }
                        else
                        {
                            chkBox.ClientEnabled = true;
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
        /// Restores a saved entry in edit mode from the session's dtSecurity table, matching its
        /// GUID column. Values are read by position: ItemArray[i+2] feeds chk i and ItemArray[i+11]
        /// feeds chkOther i, so chkOther2 reads column 13. The table therefore needs at least 14
        /// columns in that order. If the session table is missing, nothing on the page changes.
        /// </summary>
        private void set_group_rights_edit(string groupId)
        {
            DataRow[] dr = null;
            try
            {
                DataTable dtExisting = new DataTable();
                if (Session["dtSecurity"] != null)
                {

                    // Single quotes in the ID are doubled so the DataTable filter expression stays
                    // valid.
                    dr = ((DataTable)(Session["dtSecurity"])).Select("GUID = '" + (groupId == null ? null : groupId.Replace("'", "''")) + "'");
                    // If no row matches, the check boxes keep their markup defaults, but the tab
                    // and hdnUDID are still set below.
                    if (dr.Count() > 0)
                    {
                        for (int i = 0; i <= 8; i++)
                        {                           
                            DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuRights.Items[0].FindControl("chk" + i);
                            if (hdnIsReadOnly.Value == "True")
                            {
                                if (i > 2)
                                {
                                    // Unlike set_group_rights, read-only mode here only disables
                                    // chk3 to chk8 and the chkOther boxes; it does not clear them.
                                    chkBox.ClientEnabled = false;
                                }
                                else
                                {
                                    chkBox.Checked = (dr[0].ItemArray[i + 2].ToString() == "Y" ? true : false);
                                }
                                
                            }
                            else
                            {
                                chkBox.Checked = (dr[0].ItemArray[i + 2].ToString() == "Y" ? true : false);
                            }
                        }
                        for (int i = 0; i <= 2; i++)
                        {
                            DevExpress.Web.ASPxCheckBox chkBox = (DevExpress.Web.ASPxCheckBox)mnuOther.Items[0].FindControl("chkOther" + i);
                            if (hdnIsReadOnly.Value == "True")
                            {
                                chkBox.ClientEnabled = false;
                            }
                            else
                            {
                                chkBox.Checked = (dr[0].ItemArray[i + 2 + 9].ToString() == "Y" ? true : false);
                            }
                        }
                    }
                    if (groupId.StartsWith("GR"))
                    {
                        // Group IDs open the second tab and all others open the first, matching
                        // the two list boxes.
                        pageNewSecurity.ActiveTabPage = pageNewSecurity.TabPages[1];
                    }
                    else
                    {
                        pageNewSecurity.ActiveTabPage = pageNewSecurity.TabPages[0];
                    }
                    // Records which entry is being edited.
                    hdnUDID.Value = groupId;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }        

        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
            // Every unload of UpdatePanel1 is handed to Common.RegisterUpdatePanel together with
            // this page.
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
    }
}
