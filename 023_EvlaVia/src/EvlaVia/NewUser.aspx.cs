/*
 * Code-behind for a DevExpress page that creates a user (ACTIONTYPE 1) or edits one (ACTIONTYPE
 * 2), setting the authentication type, group membership, a 12-flag rights string, read-only,
 * web-access and active flags, and an override user. Page_Load builds the form on the first
 * request and later routes client postbacks, by the text of the event argument, to handlers for
 * the auth combo, group list, read-only box, override box, save and reset. Each request gets a new
 * page instance, so the mode, user type, the GETUSERDATA DataSet and some flags travel in
 * ViewState, and the user ID travels in Session["struid"]. ALLCOUNT must fill the licence limits
 * before any limit check, and saving goes through the UPDATEUSER stored procedure.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;
using System.Data;
using DBOperation;
using System.Configuration;
using System.Security.Principal;
using DevExpress.Web;
using System.Management;
using System.IO;
using System.ServiceModel;
using GalbeRio;
using System.Text.RegularExpressions;
using System.DirectoryServices;
using System.Web.Security;

namespace EvlaVia
{
    public partial class NewUser : System.Web.UI.Page
    {
        #region Declaration
        /// <summary>
        /// Set by ALLCOUNT to the inverse of the second licence field. While it is false, ALLCOUNT
        /// may zero the limits and btnLicenseType_Click runs its non-trial checks.
        /// </summary>
        private Boolean dv_blnTrail;
        private bool blnMessagePrompt = true;
        System.Data.DataSet dsUser = new System.Data.DataSet();
        System.Data.DataSet dsuser = new System.Data.DataSet();
        System.Data.DataSet dsgroup = new System.Data.DataSet();
        /// <summary>
        /// Wrapper built with Common.GetConnStr(); every query and stored procedure call in this
        /// page goes through it.
        /// </summary>
        DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
        /// <summary>
        /// Licence limits filled by ALLCOUNT: normal users, concurrent users, read-only users and
        /// external users. They stay 0 on any request that does not call ALLCOUNT, because fields
        /// are not kept between requests.
        /// </summary>
        private int str_NoOfUsers;
        private int str_NoOfConUsers;
        private int str_NoOfReadOnlyuser;
        private int str_NoOfExtUsers;
        /// <summary>
        /// Key counts from licence fields 5 to 7. ALLCOUNT uses them to zero limits, and Page_Load
        /// tests RKeyCount &gt; 1 to force new normal users to be read-only.
        /// </summary>
        private int KeyCount;
        private int RKeyCount;
        private int EKeyCount;
        /// <summary>
        /// Decides whether the save appends GR0000 to the group list. DisplayUserData sets it from
        /// the stored READONLYUSER value, and it reaches btnSave_Click1 through ViewState.
        /// </summary>
        private Boolean blnaddevryonegroup;
        /// <summary>
        /// 0 for "NormalUser" and 1 for "ConcurrentUser", derived from the query string. It is
        /// saved as USERTYPE and picks the licence checks in btnLicenseType_Click.
        /// </summary>
        private int openfor;
        string strskinname;
        /// <summary>
        /// 1 means a new user (GETUSERDATA is called with UID 0 and UPDATEUSER receives UID "0"). 2
        /// means the existing user named by USERID. Postback handlers restore it from
        /// ViewState["intSaveMode"].
        /// </summary>
        private int intSaveMode;
        /// <summary>
        /// Read-only state captured in Page_Load mode 2 before the stored values are loaded.
        /// btnSave_Click1 reads it in the mode-2 licence test.
        /// </summary>
        private bool chkROchecked;
        /// <summary>
        /// Key of the user being edited. It comes from the USERID query value and is copied to
        /// Session["struid"] so later requests can find it.
        /// </summary>
        private string struid;
        private bool blnReadOnlyProperty;
        string usertype;

        /// <summary>
        /// AD settings loaded by ADGETDATA from GETADSETTINGSDATA. ADEnabled gates every AD lookup
        /// in GetUserAD, and ADDomain is passed to the lookup.
        /// </summary>
        private bool ADEnabled;
        private string ADDomain;
        private string ADPort;
        private string ADUser;
        private string ADPassword;
        private string ADServer;

        /// <summary>
        /// Shared searcher that DisplayUserData gives a person/user filter. GetUserAD then passes
        /// it by reference to AddADUsers.GetActiveDirectoryUser.
        /// </summary>
        private DirectorySearcher mySearcher = new DirectorySearcher();

        /// <summary>
        /// Parameter name/value lists for DisplayUserData's GETUSERDATA call. btnSave_Click1
        /// declares its own local lists with the same names, which hide these fields inside that
        /// method.
        /// </summary>
        ArrayList arrParam = new ArrayList();
        ArrayList arrValue = new ArrayList();

        /// <summary>
        /// en-US culture, so btnSave_Click1 compares the stored and typed user names in upper case
        /// the same way on any server culture.
        /// </summary>
        System.Globalization.CultureInfo Cl_En = new System.Globalization.CultureInfo("en-US", true);
        #endregion
        #region user Defnied Method

        /// <summary>
        /// Runs for every request. The first request builds the form from the query string. A later
        /// postback is routed by a marker inside the event argument, and mode and user type are
        /// written back to ViewState at the end so the next request can restore them.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Login check runs first, before anything reads the query string or session.
                Common.CheckUserLogin(false);

                // First request only: the form is built from USERID, UserType and ACTIONTYPE.
                if (IsPostBack == false)
                {
                    DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(strskinname);
                    clbxGroups.SelectedIndex = -1;

                    // The ID goes into Session because postbacks carry only the event argument;
                    // GETUSERID, RESET and btnSave_Click1 read it back from Session["struid"].
                    if (Request["USERID"] != null)
                    {
                        struid = Request["USERID"];
                        Session["struid"] = struid.ToString();
                    }
                    // A missing UserType or ACTIONTYPE makes ToString or Trim throw; the outer
                    // catch reports it through Common.Error_Display and the form stays unbuilt.
                    usertype = Request["UserType"].ToString();
                    intSaveMode = Convert.ToInt32(Request["ACTIONTYPE"].ToString().Trim());
                    // The licence counts must be filled before the mode branches below, because
                    // they decide how the read-only box starts.
                    ALLCOUNT();

                    ASPxCheckBox chk2;
                    // Mode 1 builds an empty new-user form; mode 2 loads an existing user. Any
                    // other ACTIONTYPE skips both branches.
                    switch (intSaveMode)
                    {
                        case 1:
                            // New user: local authentication is the default, and the licence,
                            // change-password and reset buttons are hidden. Password and confirm
                            // boxes are shown so the user can type a first password.
                            btnLicenseType.ClientVisible = false;
                            cmbAuth.SelectedIndex = 0;
                            btnLicenseType.ClientVisible = false;
                            btnChangePswd.ClientVisible = false;
                            lblConPswd.ClientVisible = true;
                            txtConPswd.ClientVisible = true;
                            txtUser.ClientVisible = true;
                            txtUser.ClientEnabled = true;

                            lnkADUses.Text = Resources.Resource.AddADUser;
                            lnkADUses.ClientVisible = false;
                            txtConPswd.Width = new Unit(130);

                            btnReset.ClientVisible = false;
                            // The three option boxes are read-only (chkUserOptions0), web access
                            // (chkUserOptions1) and active (chkUserOptions2), as btnSave_Click1
                            // maps them to READONLYUSER, ALLOWWEBACCESS and ACTIVE. A new user
                            // starts not read-only, with web access, and active with that box
                            // hidden.
                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                            chk2.Checked = false;

                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                            chk2.ClientVisible = false;
                            chk2.Checked = true;

                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                            chk2.Checked = true;

                            // In mode 1 this only binds the group list, because GETUSERDATA is
                            // asked for UID 0.
                            DisplayUserData();

                            // A concurrent user can never be read-only here, so the box is cleared
                            // and locked.
                            if (usertype == "ConcurrentUser")
                            {
                                chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                chk2.Checked = false;
                                chk2.ClientEnabled = false;
                            }
                            else
                            {
                                // With read-only licences, the first matching rule sets the box.
                                // Example: read-only 5, users 2, concurrent 3, external 0 fails
                                // the first test (external is 0) and meets the second, so the box
                                // is checked and locked. If read-only > 0 and the other three are
                                // all 0, no rule matches and the box keeps its earlier state.
                                if (str_NoOfReadOnlyuser > 0)
                                {
                                    if (str_NoOfReadOnlyuser > 0 && str_NoOfUsers > 0 && str_NoOfConUsers > 0 && str_NoOfExtUsers > 0)
                                    {
                                        chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                        chk2.Checked = false;
                                        chk2.ClientEnabled = true;
                                    }
                                    else if (str_NoOfReadOnlyuser > 0 && str_NoOfConUsers > 0)
                                    {
                                        chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                        chk2.Checked = true;
                                        chk2.ClientEnabled = false;
                                    }
                                    else if (str_NoOfReadOnlyuser > 0 && str_NoOfUsers > 0)
                                    {
                                        chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                        chk2.Checked = false;
                                        chk2.ClientEnabled = true;
                                    }
                                    else if (str_NoOfUsers > 0 || str_NoOfConUsers > 0 || str_NoOfExtUsers > 0)
                                    {
                                        chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                        chk2.Checked = false;
                                        chk2.ClientEnabled = true;
                                    }
                                }
                                else
                                {
                                    chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                                    chk2.Checked = false;
                                    chk2.ClientEnabled = true;
                                }
                            }
                            break;
                        case 2:
                            // Edit mode: the password box is locked and the change-password button
                            // replaces the confirm box. The reset button and the active box become
                            // visible.
                            txtPswd.ClientEnabled = false;
                            lblConPswd.ClientVisible = false;
                            btnChangePswd.ClientVisible = true;
                            txtConPswd.ClientVisible = false;
                            blnMessagePrompt = false;
                            lnkADUses.ClientVisible = false;
                            lnkADUses.Text = Resources.Resource.frmNewUser_Text2;

                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                            chk2.ClientVisible = true;
                            btnReset.ClientVisible = true;

                            // Must come before cmbAuth_SelectedIndexChanged and DisplayUserData.
                            // Both cast ViewState["intSaveMode"] to int, and a missing entry would
                            // throw.
                            this.ViewState["intSaveMode"] = intSaveMode;
                            // Runs while IsPostBack is false, so its mode-2 path shows the
                            // change-password button and locks the password fields without opening
                            // the dialog.
                            cmbAuth_SelectedIndexChanged();
                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                            // Read before DisplayUserData loads the stored value, so it holds the
                            // box state as the page first renders it.
                            chkROchecked = chk2.Checked;

                            btnLicenseType.ClientVisible = true;

                            txtConPswd.Width = new Unit(142);

                            // Loads the stored user. This sets the auth combo, names, flags,
                            // groups and rights, and puts dsuser in ViewState.
                            DisplayUserData();

                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                            // READONLYUSER from the user row decides the read-only box. A
                            // read-only user has the licence-type button hidden.
                            if (dsuser.Tables[1].Rows[0]["READONLYUSER"].ToString() == "True")
                            {
                                chk2.CheckState = CheckState.Checked;
                                btnLicenseType.ClientVisible = false;
                            }
                            else
                            {
                                chk2.CheckState = CheckState.Unchecked;
                                btnLicenseType.ClientVisible = true;
                            }

                            break;
                    }
                    // Normal users with no normal-user licence left (limit 0) and RKeyCount above
                    // 1 can only be created or kept as read-only.
                    if (usertype == "NormalUser")
                    {
                        if (str_NoOfUsers == 0 && RKeyCount > 1)
                        {
                            chk2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                            chk2.Checked = true;
                            chk2.ClientEnabled = false;

                            if (chk2.Checked == true)
                            {
                                // bool.ToString() gives "True", so the filter keeps only groups
                                // whose READONLYGROUP is True before the list is rebound below.
                                dsuser.Tables[0].DefaultView.RowFilter = "READONLYGROUP='" + chk2.Checked.ToString() + "'";
                                // Clears the 12 right boxes chkGroup0 to chkGroup11. The same
                                // fixed range is used everywhere rights are read or written.
                                for (int i = 0; i <= 11; i++)
                                {
                                    ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).Checked = false;
                                }
                                mnuDefaultSecurity.Enabled = false;
                                ASPxRoundPanel3.Enabled = false;
                                chkOverride.Checked = false;
                                cmbOverUser.Text = "";

                                ASPxCheckBox chk8 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                                ASPxCheckBox chk9 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                                chk8.ClientEnabled = true;
                                chk8.Checked = true;
                                chk9.ClientEnabled = false;
                                chk9.ClientVisible = false;

                                // The list is bound to the filtered DefaultView, not the table, so
                                // only the read-only groups are offered.
                                clbxGroups.DataSource = dsuser.Tables[0].DefaultView;
                                clbxGroups.ValueField = dsuser.Tables[0].Columns[0].Caption;
                                clbxGroups.TextField = dsuser.Tables[0].Columns[1].Caption;
                                clbxGroups.DataBind();
                            }
                            // In edit mode web access is put back from the stored ALLOWWEBACCESS,
                            // undoing the forced check above.
                            if (intSaveMode == 2)
                            {
                                ASPxCheckBox chk3 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                                if (dsuser.Tables[1].Rows[0]["ALLOWWEBACCESS"].ToString() == "True")
                                {
                                    chk3.CheckState = CheckState.Checked;
                                }
                                else
                                {
                                    chk3.CheckState = CheckState.Unchecked;
                                }
                               
                            }
                        }
                    }
                    // Marks the end of the first-request setup; later postbacks start with the
                    // field at its declared value again.
                    blnMessagePrompt = false;
                }
                else if (Request[postEventArgumentID].Contains("GETUSERID"))
                {
                    String strcall;
                    // JavaScriptStringEncode escapes the user ID for the quoted script argument. A
                    // missing Session["struid"] throws and is reported by the catch.
                    strcall = "OpenChangePswd('" + HttpUtility.JavaScriptStringEncode((Session["struid"]).ToString()) + "')";
                    ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", strcall, true);
                    intSaveMode = (int)this.ViewState["intSaveMode"];
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("CLBXSELECTEDCHANGED##"))
                {
                    int index;
                    // The index follows the marker, e.g. "CLBXSELECTEDCHANGED##3" gives 3. Text
                    // that is not a number throws in Convert.ToInt32.
                    index = Convert.ToInt32(Request[postEventArgumentID].Replace("CLBXSELECTEDCHANGED##", ""));
                    clbxGroups_SelectedIndexChanged(index);
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("CMBUSERNAME"))
                {
                    // cmbUserName_SelectedIndexChanged is empty, so this branch only carries mode
                    // and user type forward.
                    intSaveMode = (int)this.ViewState["intSaveMode"];
                    cmbUserName_SelectedIndexChanged();
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("CMBAUTHSELECTIONCHANGED"))
                {
                    // The handler needs the DataSet of the first request, which only ViewState
                    // still holds.
                    dsuser = (System.Data.DataSet)this.ViewState["dsuser"];
                    cmbAuth_SelectedIndexChanged();
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("CHKOVERIDECHECKEDCHANGED"))
                {
                    // Restored here because the fields start at defaults on each postback. The
                    // write-back at the end would otherwise store 0.
                    intSaveMode = (int)this.ViewState["intSaveMode"];

                    chkOverride_CheckedChanged();
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("READONLYCHECKEDCHANGED"))
                {
                    // The handler itself restores intSaveMode and dsuser from ViewState.
                    chkReadOnly_CheckedChanged();
                    usertype = (string)this.ViewState["UserType"];

                }
                else if (Request[postEventArgumentID].Contains("SAVE"))
                {
                    // Save is tested before RESET, and markers are matched with Contains, so an
                    // argument holding both runs only the save.
                    btnSave_Click1();
                    dsuser = (System.Data.DataSet)this.ViewState["dsuser"];

                }
                else if (Request[postEventArgumentID].Contains("RESET"))
                {
                    btnReset_Click();

                }
                // Written on every request so the next postback can restore them. A branch that
                // skipped its restore would write the defaults instead.
                this.ViewState["intSaveMode"] = intSaveMode;
                this.ViewState["UserType"] = usertype;
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        /// <summary>
        /// To Display User Data
        /// </summary>
        protected void DisplayUserData()
        {
            
            // Reads GETUSERDATA, which returns table 0 (groups: ID, name, READONLYGROUP,
            // GROUPAPPRIGHT), table 1 (the user row) and table 2 (the user's GROUPID memberships).
            // Binds the group list, and in mode 2 copies every stored setting onto the controls.
            // Errors are shown and the method still sets blnMessagePrompt.
            try
            {
                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();
                arrParam.Add("UID");
                // UID 0 is sent for a new user so only the group table is needed; edit mode sends
                // the real ID.
                if (intSaveMode == 1)
                {
                    arrValue.Add(0);
                }
                else
                {
                    arrValue.Add(struid);
                }

                dsuser = DB.storeProcedureDataset("GETUSERDATA", arrParam, arrValue, null);

                // Columns 0 and 1 of the group table are used by position as value and text, so
                // GETUSERDATA must keep that column order.
                clbxGroups.DataSource = dsuser.Tables[0];
                clbxGroups.TextField = dsuser.Tables[0].Columns[1].Caption;
                clbxGroups.ValueField = dsuser.Tables[0].Columns[0].Caption;
                clbxGroups.DataBind();

                if (intSaveMode == 2)
                {
                    // AUTHENTICATION true selects index 1 (Active Directory) and false selects
                    // index 0 (local). The rest of the method branches on this index.
                    cmbAuth.SelectedIndex = Convert.ToBoolean(dsuser.Tables[1].Rows[0]["AUTHENTICATION"]) == true ? 1 : 0;

                    if (cmbAuth.SelectedIndex == 0)
                    {
                        txtUser.ClientVisible = true;
                        txtUser.Text = dsuser.Tables[1].Rows[0]["USERNAME"]?.ToString() ?? "";
                        // Kept in ViewState so a later switch to AD and back can restore the typed
                        // name.
                        ViewState["username"] = txtUser.Text;
                        btnChangePswd.ClientVisible = true;
                    }
                    else
                    {
                        // Active Directory user: load the AD configuration before further operations
                        txtUser.ClientVisible = true;
                        GetUserAD();
                        // The filter goes on the shared searcher, which GetUserAD passes to the AD
                        // lookup below.
                        mySearcher.Filter = "(&(objectClass=user)(objectCategory=Person))";

                        txtUser.Text = dsuser.Tables[1].Rows[0]["USERNAME"].ToString();
                        ViewState["username"] = txtUser.Text;
                        txtUser.ClientEnabled = false;

                        btnChangePswd.ClientVisible = false;
                        // If AD is disabled or the lookup fails, the form falls back to local
                        // authentication and index 0.
                        if (GetUserAD() == false)
                        {
                            txtUser.ClientVisible = true;
                            cmbAuth.SelectedIndex = 0;
                        }
                    }
                    // For user UR0001 all three option boxes and ASPxRoundPanel3 are disabled. For
                    // others, membership in GR0001 forces web access on and locks it.
                    if (struid == "UR0001")
                    {
                        ASPxCheckBox chk5 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                        chk5.Enabled = false;
                        chk5 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                        chk5.Enabled = false;
                        chk5 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                        chk5.Enabled = false;
                        ASPxRoundPanel3.Enabled = false;
                    }
                    else
                    {
                        for (int i = 0; i <= dsuser.Tables[2].Rows.Count - 1; i++)
                        {
                            if (dsuser.Tables[2].Rows[i]["GROUPID"].ToString() == "GR0001")
                            {
                                ASPxCheckBox chk6 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                                chk6.Checked = true;
                                chk6.Enabled = false;
                            }
                        }
                    }

                    // A stored non-read-only user cannot be switched to read-only here.
                    // blnaddevryonegroup is false for them, so the save adds GR0000 only when a
                    // stored read-only user is saved with the box cleared.
                    if (dsuser.Tables[1].Rows[0]["READONLYUSER"].ToString() == "False")
                    {
                        ASPxCheckBox chk5 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                        chk5.Enabled = false;
                        blnaddevryonegroup = false;
                    }
                    else
                    {
                        blnaddevryonegroup = true;
                    }

                    ASPxCheckBox chk4 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                    if (dsuser.Tables[1].Rows[0]["READONLYUSER"].ToString() == "True")
                    {
                        chk4.CheckState = CheckState.Checked;
                    }
                    else
                    {
                        chk4.CheckState = CheckState.Unchecked;
                    }
                    if (chk4.CheckState == CheckState.Checked)
                    {
                        // chkReadOnly_CheckedChanged reads dsuser from ViewState, so it must be
                        // stored before the call. On a first load there would otherwise be nothing
                        // to read.
                        this.ViewState["dsuser"] = dsuser;
                        // Filters the group list down to read-only groups and clears and locks the
                        // rights. The stored rights are written back from APPRIGHT further down.
                        chkReadOnly_CheckedChanged();
                        chk4.Checked = true;
                    }

                    ASPxCheckBox chklczzWeb = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                    // Stored web access is shown checked and locked client-side; it can only be
                    // turned on here, not off.
                    if (dsuser.Tables[1].Rows[0]["ALLOWWEBACCESS"].ToString() == "True")
                    {
                        chklczzWeb.CheckState = CheckState.Checked;
                        chklczzWeb.ClientEnabled = false;
                    }
                    else
                    {
                        chklczzWeb.CheckState = CheckState.Unchecked;
                    }

                    chk4 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                    if (dsuser.Tables[1].Rows[0]["ACTIVE"].ToString() == "True")
                    {
                        chk4.CheckState = CheckState.Checked;
                    }
                    else
                    {
                        chk4.CheckState = CheckState.Unchecked;
                    }
                    txtFullName.Text = dsuser.Tables[1].Rows[0]["FULLNAME"]?.ToString() ?? "";
                    txtDesc.Text = dsuser.Tables[1].Rows[0]["USERDESC"]?.ToString() ?? "";
                    txtEmail.Text = dsuser.Tables[1].Rows[0]["EMAIL"]?.ToString() ?? "";
                    
                    // The real password is never loaded; a fixed mask fills both boxes.
                    txtPswd.Text = "*****";
                    txtConPswd.Text = txtPswd.Text;
                    // A non-null OVERRIDEUSER checks the override box and preselects that user ID
                    // as the combo value.
                    if ((dsuser.Tables[1].Rows[0]["OVERRIDEUSER"] != DBNull.Value))
                    {
                        chkOverride.CheckState = CheckState.Checked;
                        cmbOverUser.Value = dsuser.Tables[1].Rows[0]["OVERRIDEUSER"].ToString();
                    }
                    if (chkOverride.Checked == true)
                    {
                        // Candidate override users: DELFLAG '1', active and not read-only, sorted
                        // by name. Column 0 (ID) is hidden and column 1 is shown under the
                        // Cap_Users caption.
                        DB.cmdDataset("SELECT USERID, USERNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1 AND READONLYUSER=0 ORDER BY USERNAME", ref dsUser, "USER");
                        cmbOverUser.DataSource = dsUser.Tables["USER"];
                        cmbOverUser.Columns.Add(dsUser.Tables["USER"].Columns[0].ToString());
                        cmbOverUser.Columns.Add(dsUser.Tables["USER"].Columns[1].ToString());
                        cmbOverUser.TextField = dsUser.Tables["USER"].Columns[1].ToString();
                        cmbOverUser.ValueField = dsUser.Tables["USER"].Columns[0].ToString();
                        cmbOverUser.DataBind();
                        cmbOverUser.Columns[0].Visible = false;
                        cmbOverUser.Columns[1].Caption = Resources.Resource.Cap_Users;
                        cmbOverUser.ClientEnabled = true;
                    }
                    else
                    {
                        cmbOverUser.ClientEnabled = false;
                    }
                    blnMessagePrompt = false;
                    // AD users have no local password, so the mask is cleared and the AD link
                    // replaces the change-password button.
                    if (cmbAuth.SelectedIndex == 1)
                    {
                        txtPswd.Text = "";
                        btnChangePswd.ClientVisible = false;
                        lnkADUses.ClientVisible = true;
                    }
                    if (struid == "UR0001")
                    {
                        // User UR0001 gets all 12 rights checked and locked.
                        for (int i = 0; i <= 11; i++)
                        {
                            ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                            chk5.Checked = true;
                            chk5.ClientEnabled = false;
                        }
                    }

                    // Ticks each list item whose value matches a membership row. A GR0001
                    // membership also locks the rights menu with all boxes checked.
                    for (int i = 0; i < dsuser.Tables[2].Rows.Count; i++)
                    {
                        for (int j = 0; j < clbxGroups.Items.Count; j++)
                        {
                            if (dsuser.Tables[2].Rows[i]["GROUPID"].ToString() == clbxGroups.Items[j].Value.ToString())
                            {
                                clbxGroups.Items[j].Selected = true;
                                if (clbxGroups.Items[j].Value.ToString() == "GR0001")
                                {
                                    mnuDefaultSecurity.Enabled = false;
                                    for (int z = 0; z <= 11; z++)
                                    {
                                        ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + z);
                                        chk5.Checked = true;
                                        chk5.ClientEnabled = false;
                                    }
                                }

                            }

                        }
                    }

                    // All 12 boxes are cleared and then rebuilt from APPRIGHT, so the final checks
                    // come from the stored string even where the loops above checked them. Their
                    // ClientEnabled state stays as those loops left it.
                    for (int i = 0; i <= 11; i++)
                    {
                        ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).Checked = false;

                    }
                    // APPRIGHT holds one character per box, and "Y" checks it. Example:
                    // "YNNYNNNNNNNN" checks chkGroup0 and chkGroup3. A non-empty value shorter
                    // than 12 characters makes Substring throw, and the catch reports it.
                    if (dsuser.Tables[1].Rows[0]["APPRIGHT"].ToString().Length > 0)
                    {
                        for (int i = 0; i <= 11; i++)
                        {
                            if (dsuser.Tables[1].Rows[0]["APPRIGHT"].ToString().Substring(i, 1) == "Y")
                            {
                                ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).Checked = true;
                            }
                        }
                    }
                }
                // Stored in both modes; the postback handlers and btnSave_Click1 read these two
                // entries back.
                this.ViewState["dsuser"] = dsuser;
                this.ViewState["blnaddevryonegroup"] = blnaddevryonegroup;
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
            blnMessagePrompt = true;
        }

        /// <summary>
        /// To Set different Authentication type
        /// </summary>
        protected void cmbAuth_SelectedIndexChanged()
        {
            // Called on first load in mode 2 and on the CMBAUTHSELECTIONCHANGED postback. Index 1
            // sets up AD authentication, checked by GetUserAD; index 0 sets up local
            // authentication with fields that depend on the mode.
            try
            {
                // Throws if ViewState has no mode yet, which is why Page_Load stores it before the
                // first call.
                intSaveMode = (int)this.ViewState["intSaveMode"];

                if (cmbAuth.SelectedIndex == 1)
                {

                    // Asks WMI for the logon account of the named Windows service; "" means it was
                    // not found or the query failed.
                    string getservicelogon = getServiceLogon("MelranexFileServer");

                    if (getservicelogon == "LocalSystem")
                    {
                        // Net effect for a LocalSystem logon: blnMessagePrompt ends true and the
                        // combo stays at 1.
                        blnMessagePrompt = false;

                        if (blnMessagePrompt == false)
                        {
                            blnMessagePrompt = true;
                            cmbAuth.SelectedIndex = 1;
                        }
                        else
                        {
                            cmbAuth.SelectedIndex = 0;
                        }
                    }

                    // The typed local name is stashed before the box is cleared. GetUserAD and the
                    // index-0 branch restore it from ViewState["username"].
                    this.ViewState["username"] = txtUser.Text;
                    txtUser.Text = "";
                    txtUser.ClientVisible = true;
                    txtUser.ClientEnabled = false;
                    txtPswd.ClientEnabled = true;
                    // AD users get the resource text in a locked password box and no confirm box.
                    txtPswd.Text = Resources.Resource.frmUser_txtPwd_Text;
                    txtPswd.ClientEnabled = false;
                    txtConPswd.ClientVisible = false;
                    txtConPswd.Text = "";
                    lblPswd.ClientEnabled = false;
                    lblConPswd.ClientVisible = false;
                    lnkADUses.ClientVisible = true;
                    btnChangePswd.ClientVisible = false;

                    // If AD is unavailable the AD setup is undone: mode 1 shows the confirm fields
                    // again and mode 2 shows the change-password button. The combo returns to 0.
                    if (GetUserAD() == false)
                    {
                        if (intSaveMode == 1)
                        {
                            lblConPswd.ClientVisible = true;
                            lblConPswd.ClientEnabled = true;
                            txtConPswd.ClientVisible = true;
                            txtConPswd.ClientEnabled = true;
                        }
                        else if (intSaveMode == 2)
                        {
                            btnChangePswd.ClientVisible = true;
                        }
                        txtUser.ClientEnabled = true;
                        txtUser.ClientVisible = true;
                        cmbAuth.SelectedIndex = 0;
                        txtPswd.ClientEnabled = true;
                        lblPswd.ClientEnabled = true;
                    }
                }
                else
                {
                    // Local authentication: the name box is editable again and shows the stashed
                    // name, or empty when none was stashed.
                    txtUser.ClientVisible = true;
                    txtUser.ClientEnabled = true;
                    lnkADUses.ClientVisible = false;

                    if (ViewState["username"] != null)
                    {
                        txtUser.Text = ViewState["username"].ToString();
                    }
                    else
                    {
                        txtUser.Text = "";
                    }
                    

                    if (intSaveMode == 1)
                    {
                        txtConPswd.Text = "";
                        txtConPswd.ClientEnabled = true;
                        txtConPswd.ClientVisible = true;
                        lblPswd.ClientEnabled = true;
                        lblPswd.ClientEnabled = true;
                        lblConPswd.ClientVisible = true;
                        lblConPswd.ClientEnabled = true;
                    }
                    else
                    {
                        // On a postback in edit mode, the later lines win: the change-password
                        // button ends visible, and the confirm label and box end hidden. The
                        // change-password dialog then opens for the stored user.
                        if (IsPostBack == true)
                        {
                            txtConPswd.ClientEnabled = true;
                            txtConPswd.ClientVisible = true;
                            lblConPswd.ClientVisible = true;
                            lblConPswd.ClientEnabled = true;
                            btnChangePswd.ClientVisible = false;
                            lblConPswd.ClientVisible = false;
                            btnChangePswd.ClientVisible = true;
                            txtConPswd.ClientVisible = false;
                            String strcall;
                            strcall = "OpenChangePswd('" + HttpUtility.JavaScriptStringEncode((Session["struid"]).ToString()) + "')";
                            // Shares the "myJsFn" key with the GETUSERID branch; ASP.NET registers
                            // a startup script only once per key and type per page.
                            ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", strcall, true);

                        }
                        else
                        {
                            // First load in edit mode: the password fields stay locked and changes
                            // go through the change-password button.
                            btnChangePswd.ClientVisible = true;
                            lblConPswd.ClientEnabled = false;
                            txtConPswd.ClientEnabled = false;
                            txtConPswd.ClientVisible = false;
                            txtPswd.ClientEnabled = false;
                        }
                    }
                }
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }
		
		protected string getServiceLogon(string serName)
        {
            try
            {
                // WQL query against Win32_Service, filtered by the exact service name.
                using (ManagementObjectSearcher searcher = new ManagementObjectSearcher(
                   string.Format("select name, startname from Win32_Service where name = '{0}'",
                   serName)))
                using (ManagementObjectCollection results = searcher.Get())
                {
                    // Returns StartName of the first matching service. No match falls through to
                    // "". A null StartName throws in ToString and also ends at "" after the error
                    // is shown.
                    foreach (ManagementObject service in results)
                        return service["startname"].ToString();
                }
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
            return "";
        }

        public void ADGETDATA()
        {
            try
            {
                DataTable dt = new DataTable();
                ArrayList ar1 = new ArrayList();
                ArrayList ar2 = new ArrayList();
                // The settings procedure takes no parameters, so both lists are empty.
                dt = DB.storeProcedureDataTable("GETADSETTINGSDATA", ar1, ar2, null);

                // Each row overwrites the fields, so the last row wins. With no rows the fields
                // keep their current values (false and null on a fresh page).
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    ADEnabled = Convert.ToBoolean(dt.Rows[i]["ADENABLED"].ToString());
                    ADDomain = dt.Rows[i]["ADDOMAIN"].ToString();
                    ADServer = dt.Rows[i]["ADSERVER"].ToString();
                    ADPort = dt.Rows[i]["ADPORT"].ToString();
                    ADUser = dt.Rows[i]["ADUSER"].ToString();
                    ADPassword = dt.Rows[i]["ADPASSWORD"].ToString();
                }
            }
            catch (Exception)
            {
                // Rethrown to the caller. GetUserAD catches it, shows it and returns false.
                throw;
            }
        }

        /// <summary>
        /// Returns true only when AD is enabled in the stored settings and
        /// AddADUsers.GetActiveDirectoryUser returns true for ADDomain. Any exception is shown and
        /// yields false.
        /// </summary>
        protected bool GetUserAD()
        {
            bool blnres;
            try
            {
                ADGETDATA();
                // With AD disabled it shows message A110, resets the combo to local, hides the AD
                // link and restores the stashed user name.
                if (!ADEnabled)
                {
                    Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A110"));
                    cmbAuth.SelectedIndex = 0;
                    lnkADUses.ClientVisible = false;
                    if (ViewState["username"] != null)
                    {
                        txtUser.Text = ViewState["username"].ToString();
                    }

                    return false;
                }
                AddADUsers ADuser = new AddADUsers();
                blnres = ADuser.GetActiveDirectoryUser(ref mySearcher, ADDomain);
            }
            catch (Exception excep)
            {
                Common.Error_Display(excep);
                return false;
            }
            return blnres;
        }

        /// <summary>
        /// To Set License type for user
        /// </summary>
        protected void btnLicenseType_Click(object sender, EventArgs e)
        {
            // Switches the user given by USERID between normal (USERTYPE 0) and concurrent
            // (USERTYPE 1) after licence checks. Every failing check shows an alert and returns.
            // The finally block registers HideProcessWindow on every path.
            try
            {
                // Counts are refilled here because this click is a new request and the fields
                // start at 0.
                ALLCOUNT();
                struid = Request["USERID"];
                String utype = Request["USERTYPE"];
                // openfor comes from the USERTYPE query value; any other value leaves the field
                // default of 0.
                if (utype == "ConcurrentUser")
                {
                    openfor = 1;
                }
                if (utype == "NormalUser")
                {
                    openfor = 0;
                }
                // Outside trial mode: a concurrent user needs KeyCount > 0, and a normal user
                // needs a concurrent limit above 0 (str_NoOfConUsers).
                if (dv_blnTrail == false)
                {
                    if (openfor == 1)
                    {
                        if (KeyCount == 0)
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.UL12 + "\\n{0}\");", ""), true);
                            return;
                        }
                    }

                    if (openfor == 0)
                    {
                        if (str_NoOfConUsers == 0)
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.UL11 + "\\n{0}\");", ""), true);
                            return;
                        }
                    }
                }
                // In trial mode a normal user is always refused (UL11).
                if (dv_blnTrail == true)
                {
                    if (openfor == 0)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.UL11 + "\\n{0}\");", ""), true);
                        return;
                    }
                }

                if (openfor == 1)
                {
                    // Moving a concurrent user to normal needs a free normal seat. Example: 9
                    // created and a limit of 10 lets it through; 10 and 10 is refused with GU46.
                    if (noUserCreated() >= str_NoOfUsers)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU46 + "\\n{0}\");", ""), true);
                        return;
                    }
                }

                // The new USERTYPE is the opposite of openfor. openfor 1 gives !true = false,
                // stored as 0; openfor 0 stores 1. Quotes in the ID are doubled for the SQL
                // literal, and a null ID becomes "".
                DB.cmdExecuteNonQuery("UPDATE USERMASTER SET USERTYPE =" + Convert.ToInt32(!Convert.ToBoolean(openfor)) + " WHERE USERID='" + (struid ?? "").Replace("'", "''") + "'");
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU45 + "\\n{0}\"); CloseDeferedWindow();", ""), true);
                return;
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
                return;
            }
            finally
            {
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "window", "HideProcessWindow()", true);

            }
        }

        /// <summary>
        /// To Set READ ONLY user or Total count user.
        /// </summary>
        protected void chkReadOnly_CheckedChanged()
        {
            // Runs on the READONLYCHECKEDCHANGED postback and from DisplayUserData. It limits the
            // group list to read-only groups when the box is checked, or widens it again when
            // unchecked, and resets the rights and override controls to match.
            try
            {
                intSaveMode = (int)this.ViewState["intSaveMode"];
                // Both values come from ViewState. Callers must have stored them first, or the
                // cast of the mode entry throws.
                dsuser = (System.Data.DataSet)this.ViewState["dsuser"];

                ASPxCheckBox chk6 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                if (chk6.Checked == true)
                {
                    chk6.Checked = true;
                    // Read-only users may only join groups marked READONLYGROUP True. Their 12
                    // rights are cleared, and the rights panel and override are disabled and
                    // emptied.
                    dsuser.Tables[0].DefaultView.RowFilter = "READONLYGROUP='" + chk6.Checked.ToString() + "'";
                    mnuUserOptions.Enabled = true;
                    for (int i = 0; i <= 11; i++)
                    {
                        ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).Checked = false;
                    }
                    mnuDefaultSecurity.Enabled = false;
                    ASPxRoundPanel3.Enabled = false;
                    chkOverride.Checked = false;
                    cmbOverUser.Text = "";
                    chk6.Checked = true;
                }
                else
                {
                    // Replaces the read-only filter so the group list is no longer limited by
                    // READONLYGROUP.
                    this.dsuser.Tables[0].DefaultView.RowFilter = "GROUPNAME<>'???'";
                    mnuDefaultSecurity.Enabled = true;
                    ASPxRoundPanel3.Enabled = true;
                }

                ASPxCheckBox chk7 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                ASPxCheckBox chk8 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                // Whichever way the box goes, web access and read-only stay editable and the
                // active box is hidden and disabled.
                chk7.ClientEnabled = true;
                chk6.ClientEnabled = true;
                chk8.ClientEnabled = false;
                chk8.ClientVisible = false;

                // Rebinding to the DefaultView applies the filter just set.
                clbxGroups.DataSource = dsuser.Tables[0].DefaultView;
                clbxGroups.ValueField = dsuser.Tables[0].Columns[0].Caption;
                clbxGroups.TextField = dsuser.Tables[0].Columns[1].Caption;
                clbxGroups.DataBind();
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        protected void clbxGroups_SelectedIndexChanged(int index)
        {
            try
            {
                // Reacts to a tick or untick of the group at index. A ticked group's GROUPAPPRIGHT
                // is merged into the rights boxes. A selected GR0001 always locks all rights on
                // and forces web access on.
                dsuser = (System.Data.DataSet)this.ViewState["dsuser"];
                intSaveMode = (int)this.ViewState["intSaveMode"];
                if (clbxGroups.Items[index].Selected == true)
                {
                    char[] ch;
                    // Select throws if the group ID is not in table 0. The rights string is split
                    // into one character per box.
                    ch = dsuser.Tables[0].Select("GROUPID='" + clbxGroups.Items[index].Value.ToString() + "'")[0]["GROUPAPPRIGHT"].ToString().ToCharArray();
                    ASPxCheckBox chk3;
                    if (clbxGroups.Items[index].Value.ToString() == "GR0001")
                    {
                        mnuDefaultSecurity.Enabled = false;
                        for (int i = 0; i <= 11; i++)
                        {
                            ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                            chk5.Checked = true;
                            chk5.ClientEnabled = false;
                        }
                        ASPxCheckBox chkWeb = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                        chkWeb.Checked = true;
                        chkWeb.ClientEnabled = false;
                    }
                    else
                    {
                        // Scans the whole list. Finding a selected GR0001 locks everything and
                        // returns before the merge. Otherwise each pass re-enables the list and
                        // the web-access box.
                        for (int j = 0; j <= clbxGroups.Items.Count - 1; j++)
                        {
                            if (clbxGroups.Items[j].Value.ToString() == "GR0001" & (clbxGroups.Items[j].Selected == true))
                            {
                                mnuDefaultSecurity.Enabled = false;
                                for (int i = 0; i <= 11; i++)
                                {
                                    ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                                    chk5.Checked = true;
                                    chk5.ClientEnabled = false;
                                }
                                ASPxCheckBox chkWeb = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                                chkWeb.Checked = true;
                                chkWeb.ClientEnabled = false;
                                return;
                            }
                            else
                            {
                                clbxGroups.ClientEnabled = true;
                                ((ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1")).ClientEnabled = true;
                            }
                        }
                    }
                    // Merge is a union: a box ends checked if the group string has "Y" there or it
                    // was already checked. Example: chkGroup1 checked plus group string
                    // "YNNNNNNNNNNN" leaves boxes 0 and 1 checked.
                    for (int i = 0; i <= ch.GetUpperBound(0); i++)
                    {
                        chk3 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                        if ((ch[i].ToString() == "Y") || (chk3.Checked))
                        {
                            chk3.CheckState = CheckState.Checked;
                        }
                        else
                        {
                            chk3.CheckState = CheckState.Unchecked;
                        }
                    }
                }
                else
                {
                    // Unticking GR0001: user UR0001 has it ticked again with everything locked.
                    // For other users the rights and web access become editable, keeping their
                    // current checks.
                    if (clbxGroups.Items[index].Value.ToString() == "GR0001")
                    {
                        if (Request["USERID"] == "UR0001")
                        {
                            clbxGroups.Items[index].Selected = true;
                            ASPxCheckBox chkWeb = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                            chkWeb.Checked = true;
                            chkWeb.ClientEnabled = false;
                            mnuDefaultSecurity.Enabled = false;
                            for (int i = 0; i <= 11; i++)
                            {
                                ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                                chk5.Checked = true;
                                chk5.ClientEnabled = false;
                            }
                        }
                        else
                        {
                            ((ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1")).ClientEnabled = true;
                            mnuDefaultSecurity.Enabled = true;

                            for (int i = 0; i <= 11; i++)
                            {
                                ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).ClientEnabled = true;

                            }
                        }
                    }
                    else
                    {
                        // Unticking another group does not remove the rights it merged in; it only
                        // re-enables the boxes unless GR0001 is still selected.
                        for (int j = 0; j <= clbxGroups.Items.Count - 1; j++)
                        {
                            if (clbxGroups.Items[j].Value.ToString() == "GR0001" & (clbxGroups.Items[j].Selected == true))
                            {
                                mnuDefaultSecurity.Enabled = false;
                                ASPxCheckBox chkWeb = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                                chkWeb.Checked = true;
                                chkWeb.ClientEnabled = false;
                                for (int i = 0; i <= 11; i++)
                                {
                                    ASPxCheckBox chk5 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                                    chk5.Checked = true;
                                    chk5.ClientEnabled = false;
                                }
                                return;
                            }
                            else
                            {
                                ((ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1")).ClientEnabled = true;
                                mnuDefaultSecurity.Enabled = true;

                                for (int i = 0; i <= 11; i++)
                                {
                                    ((ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i)).ClientEnabled = true;

                                }
                            }
                        }
                    }
                }
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        protected void cmbUserName_SelectedIndexChanged()
        {
        }

        /// <summary>
        /// To Change the password.
        /// </summary>
        protected void btnChangePswd_Click()
        {


            try
            {
                // Passing false means the response is not ended, so the lines below still run in
                // this request before the redirect is sent.
                Response.Redirect("ChangePassword.aspx?REQUESTFROM=EXTERNAL", false);
                if (Session["NewPswd"] == "" && Session["ConfirmPswd"] == "")
                {
                    txtPswd.Text = "";
                    txtConPswd.Text = "";
                }
                else if (Session["NewPswd"] == "******" && Session["ConfirmPswd"] == "******")
                {
                    txtPswd.Text = "******";
                    txtConPswd.Text = "******";
                }
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        /// <summary>
        /// To load the override user list.
        /// </summary>
        protected void chkOverride_CheckedChanged()
        {
            try
            {
                // Checked: the combo is filled with active, non-read-only users (DELFLAG '1'),
                // unsorted here, and shown with the ID column hidden. Unchecked: text and columns
                // are cleared and the combo is disabled.
                if (chkOverride.Checked == true)
                {
                    DB.cmdDataset("SELECT USERID, USERNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1 AND READONLYUSER=0", ref dsUser, "USER");
                    cmbOverUser.DataSource = dsUser.Tables["USER"];
                    cmbOverUser.Columns.Add(dsUser.Tables["USER"].Columns[0].ToString());
                    cmbOverUser.Columns.Add(dsUser.Tables["USER"].Columns[1].ToString());
                    cmbOverUser.TextField = dsUser.Tables["USER"].Columns[1].ToString();
                    cmbOverUser.ValueField = dsUser.Tables["USER"].Columns[0].ToString();
                    cmbOverUser.DataBind();
                    cmbOverUser.Columns[0].Visible = false;
                    cmbOverUser.Columns[1].Caption = Resources.Resource.Cap_Users;
                    lblOverUser.ClientVisible = true;
                    lblOverUser.ClientEnabled = true;
                    cmbOverUser.ClientVisible = true;
                    cmbOverUser.Enabled = true;
                    cmbOverUser.ClientEnabled = true;
                }
                else
                {
                    cmbOverUser.Text = "";
                    cmbOverUser.Columns.Clear();
                    cmbOverUser.Enabled = false;
                }
                // dsuser is restored so the SAVE or later handlers see the first-request data; the
                // override list is kept under its own key.
                dsuser = (System.Data.DataSet)this.ViewState["dsuser"];
                this.ViewState["dsUser"] = dsUser;
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        /// <summary>
        /// To Restore User's App. Security Options from Global Setting 
        /// </summary>
        public void btnReset_Click()
        {
            try
            {
                // Session holds the user ID. A missing entry throws in ToString, and the catch
                // reports it before any SQL runs.
                struid = Session["struid"].ToString();
                // The delete runs first so the copy below does not add duplicate tags. If the
                // insert then fails, the user is left with no USER_SETTINGS rows and the error is
                // shown.
                DB.cmdExecuteNonQuery("DELETE FROM USER_SETTINGS WHERE USERID='" + struid.Replace("'", "''") + "'");
                // Copies every TAGCODE and CURRENTVALUE row stored under USERID UR0000 into the
                // user's own rows.
                DB.cmdExecuteNonQuery("INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) SELECT '" + struid.Replace("'", "''") + "',TAGCODE,CURRENTVALUE FROM USER_SETTINGS WHERE  USERID='UR0000'");

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected int noReadOnlyUserCreated()
        {
            try
            {
                // Count of read-only user rows with DELFLAG '1'. On error the message is shown and
                // 0 is returned.
                return (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'True'", false);
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
            return 0;
        }

        protected int noExternalUserCreated()
        {
            try
            {
                return (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM EXTERNALUSER WHERE DELFLAG='1'", false);
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
            return 0;
        }

        protected int noUserCreated()
        {
            try
            {
                // The USERTYPE column may not exist in USERMASTER. Without it every non-read-only
                // user is counted; with it only USERTYPE 0 rows count toward the normal-user
                // limit.
                if (Convert.ToString(DB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", false)) == "0")
                {
                    return (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", false);
                }
                else
                {
                    return (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 0 AND READONLYUSER = 'False'", false);
                }
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
            return 0;
        }

        protected int noConcurrentUser()
        {
            try
            {
                if (Convert.ToString(DB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", false)) == "0")
                {
                    _ = (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", false);
                }
                else
                {
                    _ = (int)DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 1 AND READONLYUSER = 'False'", false);
                }
            }
            catch (Exception)
            {
            }
            return 0;
        }

        /// <summary>
        /// To Save the User's Information. 
        /// </summary>
        protected void btnSave_Click1()
        {
            // Validates the form, checks licence limits and duplicate names, then sends everything
            // to UPDATEUSER. Each failed check shows an alert, focuses the field and returns
            // without saving. On success the parent refresh and window hide scripts are
            // registered.
            short i;
            string strUID = "";
            string strPassword = "";
            string strUserName = "";
            string strGroup = "";
            string strGroupRight = "";
            System.Collections.ArrayList arrParam = new System.Collections.ArrayList();
            System.Collections.ArrayList arrValue = new System.Collections.ArrayList();
            System.Collections.ArrayList arrValueRef = new System.Collections.ArrayList();
            System.Collections.ArrayList arrValueGet = new System.Collections.ArrayList();
            System.Collections.ArrayList arrValueType = new System.Collections.ArrayList();
            System.Collections.ArrayList arrValueLen = new System.Collections.ArrayList();

            try
            {
                ASPxCheckBox chkReadOnly = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                // Mode and type are read again from the query string, not from ViewState, because
                // this runs on a postback where the fields start at defaults.
                usertype = Request["UserType"].ToString();
                intSaveMode = Convert.ToInt32(Request["ACTIONTYPE"].ToString().Trim());
                if (usertype == "NormalUser")
                {
                    openfor = 0;
                }
                else if (usertype == "ConcurrentUser")
                {
                    openfor = 1;
                }
                // Licence limits must be current before the checks below.
                ALLCOUNT();
                dsuser = (System.Data.DataSet)this.ViewState["dsuser"];

                // dsuser is reloaded from the database, so the mode-2 name comparison and USERID
                // use stored values, not the ViewState copy.
                if (Session["struid"] != null)
                {
                    arrParam.Add("UID");
                    if (intSaveMode == 1)
                    {
                        arrValue.Add(0);
                    }
                    else
                    {
                        arrValue.Add(Session["struid"]);
                    }

                    dsuser = DB.storeProcedureDataset("GETUSERDATA", arrParam, arrValue, null);
                }

                // A new read-only user needs a free read-only seat: with a limit of 5, five
                // existing read-only users block the save with GU18.
                if (chkReadOnly.Checked && intSaveMode == 1)
                {
                    if (chkReadOnly.ClientEnabled == true)
                    {
                        if (noReadOnlyUserCreated() >= str_NoOfReadOnlyuser)
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");", ""), true);
                            return;
                        }
                    }
                    else
                    {
                        if (noReadOnlyUserCreated() >= str_NoOfReadOnlyuser)
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");", ""), true);
                            return;
                        }
                    }
                }
                else
                {
                    if ((openfor == 0) && intSaveMode == 1)
                    {
                        // New normal user: created count must stay below the normal limit. A limit
                        // of 0, as set by ALLCOUNT, blocks every new normal user.
                        if (noUserCreated() >= str_NoOfUsers)
                        
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");", ""), true);
                            return;
                        }
                    }
                    else if ((openfor == 0) && intSaveMode == 2 && chkROchecked && chkReadOnly.ClientEnabled == true && chkReadOnly.Checked == false)
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");", ""), true);
                        return;
                    }
                }
                if (intSaveMode == 1)
                {
                    // Local auth checks run in this order: name present, no character from
                    // \/:*?<>,|" , password present, strength, confirm match, then full name.
                    if (cmbAuth.SelectedIndex == 0)
                    {
                        if (txtUser.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU11 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        String userName = txtUser.Text.Trim();
                        if (GalbeRio.ModMain.Checkstring(ref userName, @"\/:*?<>,|" + "\""))
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU25 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        if (txtPswd.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU7 + "\\n{0}\");", ""), true);
                            txtPswd.Focus();
                            return;
                        }
                        if (!(GalbeRio.ModMain.CheckPasswordStrength(txtPswd.Text.Trim())))
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU49 + "\\n{0}\");", ""), true);
                            txtPswd.Focus();
                            return;
                        }
                        if (txtPswd.Text.Trim() != txtConPswd.Text.Trim())
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU8 + "\\n{0}\");", ""), true);
                            txtConPswd.Focus();
                            return;
                        }
                        strUserName = txtUser.Text.Trim();

                        // The password is encrypted before it reaches the parameter list; the
                        // plain text is not sent.
                        strPassword = GalbeRio.ModMain.EncryptString(txtPswd.Text.Trim(), "1m22vvv5");

                        if (txtFullName.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU24 + "\\n{0}\");", ""), true);
                            txtFullName.Focus();
                            return;
                        }
                    }
                    else
                    {
                        if (txtUser.Text == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU22 + "\\n{0}\");", ""), true);
                            txtUser.Focus();

                            return;
                        }

                        // AD users are saved with an empty password and the name exactly as shown.
                        strPassword = "";
                        strUserName = txtUser.Text;
                    }
                    strUID = "0";

                    // The name must be unused, compared in upper case, in USERMASTER, EXTERNALUSER
                    // and RTNCOUSERLIST. Only a scalar result of "-1" counts as no match here.
                    if (DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false).ToString() != "-1")
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                        txtUser.Focus();
                        return;
                    }
                    if (DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false).ToString() != "-1")
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                        txtUser.Focus();
                        return;
                    }
                    
                    if (DB.cmdExecuteScalar("SELECT COUSERNAME FROM RTNCOUSERLIST WHERE UPPER(COUSERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELETEFLAG='1'", false).ToString() != "-1")
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                        txtUser.Focus();
                        return;
                    }
                }
                else if (intSaveMode == 2)
                {
                    // In edit mode the password box is overwritten with the mask before the
                    // checks. The empty and confirm checks therefore pass, and strPassword becomes
                    // the encrypted mask, not a typed password.
                    txtPswd.Text = "*****";


                    strUserName = txtUser.Text.Trim();

                    if (cmbAuth.SelectedIndex == 0)
                    {
                        if (txtUser.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU11 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        String userName = txtUser.Text.Trim();
                        if (GalbeRio.ModMain.Checkstring(ref userName, @"\/:*?<>,|" + "\""))
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU25 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        if (txtPswd.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU7 + "\\n{0}\");", ""), true);
                            txtPswd.Focus();
                            return;
                        }
                        txtConPswd.Text = txtPswd.Text;
                        if (txtPswd.Text.Trim() != txtConPswd.Text.Trim())
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU8 + "\\n{0}\");", ""), true);
                            txtConPswd.Focus();
                            return;
                        }
                        strUserName = txtUser.Text.Trim();
                        strPassword = GalbeRio.ModMain.EncryptString(txtPswd.Text.Trim(), "1m22vvv5");
                        if (txtFullName.Text.Trim() == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU24 + "\\n{0}\");", ""), true);
                            txtFullName.Focus();
                            return;
                        }
                    }
                    else
                    {
                        if (txtUser.Text == "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU22 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        strPassword = "";
                    }
                    // The key comes from the reloaded user row.
                    struid = dsuser.Tables[1].Rows[0]["USERID"].ToString();
                    strUID = struid;
                    // Duplicate checks run only when the name changed. Example: stored "jsmith"
                    // and typed "JSmith" match in upper case, so no lookup is made.
                    if (dsuser.Tables[1].Rows[0]["USERNAME"].ToString().Trim().ToUpper(Cl_En) != strUserName.ToUpper(Cl_En))
                    {
                        if (DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false).ToString() != "-1")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        if (DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false).ToString() != "-1")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                        if (DB.cmdExecuteScalar("SELECT COUSERNAME FROM RTNCOUSERLIST WHERE UPPER(COUSERNAME)='" + strUserName.Trim().ToUpper().Replace("'", "''") + "' AND DELETEFLAG='1'", false).ToString() != "-1")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");", ""), true);
                            txtUser.Focus();
                            return;
                        }
                    }
                }
                if (txtFullName.Text.Trim() == "")
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU24 + "\\n{0}\");", ""), true);
                    txtFullName.Focus();
                    return;
                }
                Regex _regex = new Regex(@"^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$");
                if (!_regex.Match(txtEmail.Text).Success)
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.LC7 + "\\n{0}\");", ""), true);
                    txtEmail.Focus();
                    return;
                }

                // A checked override needs a chosen user.
                if ((chkOverride.Checked == true) && (cmbOverUser.Text == ""))
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU23 + "\\n{0}\");", ""), true);
                    chkOverride.Focus();
                    return;
                }
                // Builds a comma-terminated ID list, e.g. two ticked groups give "GR0002,GR0005,".
                for (i = 0; i <= clbxGroups.SelectedItems.Count - 1; i++)
                {
                    strGroup = strGroup + clbxGroups.SelectedValues[i] + ",";
                }

                blnaddevryonegroup = Convert.ToBoolean(this.ViewState["blnaddevryonegroup"]);
                // GR0000 is appended only when blnaddevryonegroup came through ViewState as true
                // and the user is saved as not read-only.
                if (blnaddevryonegroup && !chkReadOnly.Checked)
                {
                    strGroup = strGroup + "GR0000" + ",";
                }

                // Builds the 12-character rights string in box order. Example: boxes 0 and 2
                // checked give "YNYNNNNNNNNN". DisplayUserData reads it back the same way.
                for (i = 0; i <= 11; i++)
                {
                    ASPxCheckBox chk1 = (ASPxCheckBox)mnuDefaultSecurity.Items[0].FindControl("chkGroup" + i);
                    if (chk1.Checked == true)
                    {
                        strGroupRight = strGroupRight + "Y";
                    }
                    else
                    {
                        strGroupRight = strGroupRight + "N";
                    }
                }

                if (usertype == "NormalUser")
                {
                    openfor = 0;
                }
                else if (usertype == "ConcurrentUser")
                {
                    openfor = 1;
                }

                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();
                arrValueGet = new System.Collections.ArrayList();

                // Five parallel lists describe each parameter: name, value, a marker in
                // arrValueRef, SQL type and length. Their entries must stay in the same order.
                arrParam.Add("INTID");
                arrValue.Add(intSaveMode);
                // Mode is sent as INTID, so the procedure receives 1 for a new user and 2 for an
                // edit.
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Int);
                arrValueLen.Add(1);

                arrParam.Add("AUTHTYPE");
                // Combo index as a bit: 0 local, 1 Active Directory.
                arrValue.Add(cmbAuth.SelectedIndex);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Bit);
                arrValueLen.Add(1);

                arrParam.Add("UNAME");
                arrValue.Add(strUserName);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.NVarChar);
                arrValueLen.Add(strUserName.Length);

                arrParam.Add("UPASS");
                arrValue.Add(strPassword);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.NVarChar);
                arrValueLen.Add(strPassword.Length);

                arrParam.Add("UFULLNAME");
                arrValue.Add(txtFullName.Text.Trim());
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.NVarChar);
                arrValueLen.Add(txtFullName.Text.Trim().Length);

                arrParam.Add("UEMAIL");
                arrValue.Add(txtEmail.Text.Trim());
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.NVarChar);
                arrValueLen.Add(txtEmail.Text.Trim().Length);

                arrParam.Add("UDESC");
                arrValue.Add(txtDesc.Text.Trim());
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.NVarChar);
                arrValueLen.Add(txtDesc.Text.Trim().Length);

                arrParam.Add("GID");
                arrValue.Add(strGroup);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.VarChar);
                arrValueLen.Add(strGroup.Length);

                arrParam.Add("APPRIGHT");
                arrValue.Add(strGroupRight);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.VarChar);
                arrValueLen.Add(strGroupRight.Length);

                arrParam.Add("OVERRIDEUSER");
                // An empty combo text sends DBNull; otherwise the selected user ID, typed as six
                // fixed characters.
                if (cmbOverUser.Text == "")
                {
                    arrValue.Add(DBNull.Value);
                }
                else
                {
                    arrValue.Add(cmbOverUser.Value);
                }
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Char);
                arrValueLen.Add(6);

                ASPxCheckBox chkUserOptions2 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions2");
                arrParam.Add("ACTIVE");
                arrValue.Add(chkUserOptions2.Checked);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Bit);
                arrValueLen.Add(1);

                ASPxCheckBox chkUserOptions0 = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions0");
                arrParam.Add("UID");
                // "0" for a new user, or the stored ID in edit mode. It is the only parameter
                // marked 3 in arrValueRef.
                arrValue.Add(strUID);
                arrValueRef.Add(3);
                arrValueType.Add(SqlDbType.Char);
                arrValueLen.Add(6);

                arrParam.Add("READONLYUSER");
                arrValue.Add(chkUserOptions0.Checked);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Bit);
                arrValueLen.Add(1);

                ASPxCheckBox chkIndexSec = (ASPxCheckBox)mnuUserOptions.Items[0].FindControl("chkUserOptions1");
                arrParam.Add("ALLOWWEBACCESS");
                arrValue.Add(chkIndexSec.Checked);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.Bit);
                arrValueLen.Add(1);

                arrParam.Add("USERTYPE");
                // 0 for NormalUser, 1 for ConcurrentUser, as a tinyint.
                arrValue.Add(openfor);
                arrValueRef.Add(1);
                arrValueType.Add(SqlDbType.TinyInt);
                arrValueLen.Add(1);

                DB.storeProcedureNonQuery("UPDATEUSER", arrParam, arrValue, arrValueRef, ref arrValueGet, arrValueType, arrValueLen);

                dsuser.AcceptChanges();
                dsuser = (System.Data.DataSet)this.ViewState["dsuser"];
                // The user type is escaped for the quoted JavaScript argument and passed to
                // AllowRefresh, and the parent dialog is hidden.
                string strcall = "AllowRefresh('" + HttpUtility.JavaScriptStringEncode(usertype) + "')";
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", strcall, true);
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "window", "javascript:parent._GeneralWindow.Hide();", true);
            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        /// <summary>
        /// To count totla user's/readonly user/external user inforamtion for license type.
        /// </summary>
        public void ALLCOUNT()
        {
            try
            {
                // The licence reply is comma-separated. Field 1 is a flag and fields 2 to 7 are
                // limits and key counts; field 0 is not read.
                string[] allUserKey = clsSocket.GETALLUSERCOUNT().Split(',');
                if (allUserKey.Length < 8)
                    return;   // the licence server gave no counts: none are allowed (the counts stay 0)
                dv_blnTrail = Convert.ToBoolean(allUserKey[1]);
                // Inverted, so a reply whose field 1 is "False" sets dv_blnTrail to true and skips
                // all zeroing below.
                dv_blnTrail = !dv_blnTrail;
                str_NoOfUsers = Convert.ToInt32(allUserKey[2]);
                str_NoOfReadOnlyuser = Convert.ToInt32(allUserKey[3]);
                str_NoOfExtUsers = Convert.ToInt32(allUserKey[4]);
                KeyCount = Convert.ToInt32(allUserKey[5]);
                RKeyCount = Convert.ToInt32(allUserKey[6]);
                EKeyCount = Convert.ToInt32(allUserKey[7]);

                // The concurrent limit comes from a separate call, not from the comma-separated
                // reply.
                str_NoOfConUsers = clsSocket.USERKEYCOUNTINFO();

                // Outside trial mode some limits are cut to 0. Example: reply
                // "x,True,10,5,2,0,1,1" gives dv_blnTrail false, so KeyCount 0 zeroes the user
                // limit, RKeyCount 1 zeroes the read-only limit and EKeyCount 1 zeroes the
                // external limit.
                if (KeyCount == 0)
                {

                    if (dv_blnTrail == false)
                    {
                        str_NoOfUsers = 0;
                    }

                }

                if (RKeyCount == 1)
                {
                    if (dv_blnTrail == false)
                    {
                        str_NoOfReadOnlyuser = 0;
                    }

                }

                if (EKeyCount == 1)
                {
                    if (dv_blnTrail == false)
                    {
                        str_NoOfExtUsers = 0;
                    }

                }


            }
            catch (Exception q)
            {
                Common.Error_Display(q);
            }
        }

        #endregion

        protected void UpdateTab_Unload(object sender, EventArgs e)
        {
            // Passes the unloading UpdatePanel and this page to Common.RegisterUpdatePanel.
            Common.RegisterUpdatePanel((UpdatePanel)sender,Page);
        }
    }
}
