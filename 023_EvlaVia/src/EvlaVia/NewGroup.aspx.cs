/*
 * Backs a page that edits one user group: its name, description, member users, a read-only flag
 * and two 12-character Y/N rights strings shown as rows of check boxes. On first load,
 * DisplayGroupData calls the GETGROUPDATA procedure, fills the controls from its three tables and
 * keeps the DataSet in ViewState. Tables[0] holds the selectable users, Tables[1] the group row
 * and Tables[2] the current members. Later postbacks branch on the event argument: SAVE checks the
 * input and calls UPDATEGROUP, READONLY re-applies the read-only layout, and APPLYALLUSERS copies
 * the application rights to every member. ACTIONTYPE 1 is handled as a group with no existing ID,
 * and 2 as an edit of GROUPID.
 */
using System;
using System.Data;
using System.Configuration;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

using DBOperation;


namespace EvlaVia
{
    public partial class NewGroup : System.Web.UI.Page
    {
        #region
        /// <summary>
        /// Starts empty on every request. Handlers that need the loaded tables must refill it,
        /// either from ViewState or from a new GETGROUPDATA call, before reading Tables[0..2].
        /// </summary>
        DataSet DsGroups = new DataSet();
        private string grId;
        private string grName;
        private string grDesc;
        /// <summary>
        /// Both are re-read from the query string at the start of every Page_Load, so their values
        /// never carry over between requests.
        /// </summary>
        private string GROUPID;
        private int ACTIONTYPE;
        private bool blnApplyToAllMessage;
        /// <summary>
        /// Set to true when Page_Load starts and reset to false in its finally block, so it is only
        /// true while a load is running.
        /// </summary>
        private bool blnCallFromLoad;

        /// <summary>
        /// Replaced in DisplayGroupData by the stored rights strings. The loops there use each
        /// array's upper bound, so the 100-element starting size does not limit them.
        /// </summary>
        char[] chrArr = new char[100];
        char[] ArrAppRight = new char[100];
        public const int INTFILEFOLDERRIGHT = 9;
        clsSQLDBOperation DB;
        #endregion

        /// <summary>
        /// Both thread cultures come from the LNCulture app setting, with user overrides turned
        /// off. This runs before control state is loaded, so later parsing and formatting on the
        /// page use that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                string LstrActionType = Request["ACTIONTYPE"];
                // A missing or non-numeric ACTIONTYPE throws here. The outer catch sends that
                // exception to Common.Error_Display, so none of the branches below run.
                ACTIONTYPE = Convert.ToInt32(LstrActionType.ToString());
                GROUPID = Request["GROUPID"].ToString().Trim();
                blnCallFromLoad = true;

                // The group is read from the database only on the first request. Later postbacks
                // depend on the copy of the DataSet kept in ViewState.
                if (IsPostBack == false)
                {

                    DisplayGroupData();
                    // Saved here so that the READONLY, APPLYALLUSERS and default postback branches
                    // can restore the same tables without querying the database again.
                    ViewState["DsGroups"] = DsGroups;
                }
                else
                {
                   
                    // postEventArgumentID is the name of the standard __EVENTARGUMENT form field,
                    // so this reads the argument sent with the client-side postback.
                    if (Request[postEventArgumentID] == "SAVE")
                    {
                        try
                        {
                            DB = new clsSQLDBOperation(Common.GetConnStr());
                            string LstrGroupID;
                            string LstrRight = "";
                            string LstrGroup = "";
                            string LstrUsers = "";
                            bool LblnApplyAll = false;
                            char[] chrArr = new char[100];
                            char[] ArrAppRight = new char[100];

                            // The procedure parameters are described by parallel lists: each index
                            // across name, data, direction, type and size describes one parameter.
                            // An entry added to one list therefore needs an entry in every other
                            // list.
                            ArrayList LarrValue = new ArrayList();
                            ArrayList LarrParadirection = new ArrayList();
                            ArrayList LarrParadatatype = new ArrayList();
                            ArrayList LarrParasize = new ArrayList();
                            ArrayList LarrName = new ArrayList();
                            ArrayList LarrData = new ArrayList();

                            LarrName.Add("GUID");

                            if (ACTIONTYPE == 1)
                            { LarrData.Add(0); }
                            else
                            {
                                LarrData.Add(GROUPID);
                            }
                            // The DsGroups field is empty on a postback, so SAVE fetches the group
                            // again rather than using ViewState. ACTIONTYPE 1 passes 0 in place of
                            // a group ID.
                            DsGroups = DB.storeProcedureDataset("GETGROUPDATA", LarrName, LarrData, null, null, null, null);

                            // An empty name (or one that is only spaces) stops the save with the
                            // A50 alert, before any database writes.
                            if (txtName.Text.Trim() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A50 + "\\n{0}\");", ""), true);
                                txtName.Focus();
                                return;
                            }
                            if (ACTIONTYPE != 1)
                            {
                                if (blnApplyToAllMessage == true)
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU34 + "\\n{0}\");", ""), true);
                                    return;
                                }
                            }

                            // For an edit, the name check leaves out the group's own row, so
                            // keeping the current name passes. The check counts the result "-1" as
                            // "no other group uses this name".
                            if (ACTIONTYPE == 2)
                            {
                                //to prohibit the existing group
                                if (DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE UPPER(GROUPNAME) ='" + txtName.Text.ToUpper().Trim().Replace("'", "''") + "' AND GROUPID<>'" + GROUPID.Replace("'", "''") + "'", false).ToString() != "-1")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU5 + "\\n{0}\");", ""), true);
                                    txtName.Focus();
                                    return;
                                }
                                LstrGroupID = GROUPID;
                            }
                            else
                            {

                                // For any other action the name is checked against every group,
                                // ignoring case. Because of the ToUpper call on the input, "sales"
                                // clashes with an existing "SALES".
                                if (DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE UPPER(GROUPNAME) ='" + txtName.Text.ToUpper().Trim().Replace("'", "''") + "'", false).ToString() != "-1")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU5 + "\\n{0}\");", ""), true);
                                    txtName.Focus();
                                    return;
                                }
                                LstrGroupID = "";
                            }

                            if (ACTIONTYPE != 1)
                            {
                                if (blnApplyToAllMessage == true)
                                {
                                    LblnApplyAll = true;
                                }
                            }
                            // The literal group ID GR0001 always has UR0001 at the front of its
                            // member list, before the ticked users are added.
                            if (LstrGroupID == "GR0001")
                            {
                                LstrUsers = "UR0001,";
                            }


                            // If the stored group is read-only, ReadOnlySetting clears every
                            // rights check box before the loops below read them. As a result, a
                            // read-only group's rights strings come out as all N.
                            if (DsGroups.Tables[1].Rows.Count > 0)
                            {
                                if (DsGroups.Tables[1].Rows[0]["READONLYGROUP"].ToString() == "True")
                                {
                                    DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                                    tmpchk.Checked = true;
                                    ReadOnlySetting();
                                }
                            }
                            else if (ACTIONTYPE != 1)
                            {
                                // No group row was returned for an existing group, so the
                                // read-only box is cleared and the group is saved as not
                                // read-only.
                                DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                                tmpchk.Checked = false;
                            }

                            // Builds a comma-terminated list of the ticked users' values, for
                            // example "U1,U3," when the first and third of three users are ticked.
                            for (int i1 = 0; i1 <= ClbxUser.Items.Count - 1; i1++)
                            {
                                if (ClbxUser.Items[i1].Selected)
                                {
                                    LstrUsers = LstrUsers + ClbxUser.Items[i1].Value + ",";
                                }
                            }

                            // The first 9 characters of GRIGHT come from chkGroup0..8 and the last
                            // 3 from chkSec0..2. For example, ticking only chkGroup0 and chkSec1
                            // gives "YNNNNNNNNNYN". DisplayGroupData splits the string at index 9
                            // in the same way.
                            for (int i2 = 0; i2 <= 8; i2++)
                            {
                                DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i2.ToString());
                                LstrGroup = LstrGroup + (tmpchk.Checked == true ? "Y" : "N");
                                LstrGroup.ToCharArray();
                            }
                            //'General Right

                            for (int i3 = 0; i3 <= 2; i3++)
                            {
                                DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + i3.ToString());
                                LstrGroup = LstrGroup + (tmpchk.Checked == true ? "Y" : "N");
                                LstrGroup.ToCharArray();
                            }

                            // At least one Y is required in the 12 group-right characters. The
                            // literal ID GR0000 is the one group allowed to save with none.
                            if (LstrGroup.IndexOf("Y") == -1 && LstrGroupID != "GR0000")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A463 + "\\n{0}\");", ""), true);
                                txtName.Focus();
                                return;
                            }

                            // APPRIGHT is a separate 12-character string, one character for each
                            // of chkRights0..11 in index order.
                            for (int i = 0; i <= 11; i++)
                            {
                                DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuRightSecurity.Items[0]).FindControl("chkRights" + i);
                                LstrRight = LstrRight + (tmpchk.Checked == true ? "Y" : "N");
                                LstrRight.ToCharArray();
                            }

                            // These lists are replaced so that the GUID parameter used for the
                            // earlier fetch is not sent to UPDATEGROUP. The direction, type and
                            // size lists were never filled, so they start from index 0 along with
                            // the names.
                            LarrName = new ArrayList();
                            LarrData = new ArrayList();
                            DevExpress.Web.ASPxCheckBox tmpReadOnlychk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");

                            // INTID passes the action to the procedure: 1 for ACTIONTYPE 1 and 2
                            // for ACTIONTYPE 2.
                            LarrName.Add("INTID");

                            if (ACTIONTYPE == 1)
                            { LarrData.Add(1); }
                            else if (ACTIONTYPE == 2)
                            {
                                LarrData.Add(2);
                            }
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.Int);
                            LarrParasize.Add(1);

                            LarrName.Add("GNAME");
                            LarrData.Add(txtName.Text.Trim());
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.NVarChar);
                            // Each string parameter's size is set to the trimmed length of its
                            // value, so the declared size fits the text exactly.
                            LarrParasize.Add(txtName.Text.Trim().Length);

                            LarrName.Add("GDESC");
                            LarrData.Add(txtDesc.Text.Trim());
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.NVarChar);
                            LarrParasize.Add(txtDesc.Text.Trim().Length);

                            LarrName.Add("UID");
                            LarrData.Add(LstrUsers);
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.VarChar);
                            LarrParasize.Add(LstrUsers.Length);

                            LarrName.Add("GRIGHT");
                            LarrData.Add(LstrGroup);
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.VarChar);
                            LarrParasize.Add(LstrGroup.Length);

                            LarrName.Add("APPRIGHT");
                            LarrData.Add(LstrRight);
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.VarChar);
                            LarrParasize.Add(LstrRight.Length);

                            LarrName.Add("APPLYALL");
                            LarrData.Add(LblnApplyAll);
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.Bit);
                            LarrParasize.Add(1);

                            // GID is the one parameter with direction 3 instead of 1. It is sent
                            // as "" for a new group and is read back from LarrValue[0] after the
                            // call.
                            LarrName.Add("GID");
                            LarrData.Add(LstrGroupID);
                            LarrParadirection.Add(3);
                            LarrParadatatype.Add(SqlDbType.VarChar);
                            LarrParasize.Add(6);

                            LarrName.Add("READONLYGROUP");
                            LarrData.Add(tmpReadOnlychk.Checked);
                            LarrParadirection.Add(1);
                            LarrParadatatype.Add(SqlDbType.Bit);
                            LarrParasize.Add(1);

                            DB.OpenConnection();

                            // Only this call writes the group. Every validation failure above
                            // returns before it, so a rejected save leaves the database unchanged.
                            DB.storeProcedureNonQuery("UPDATEGROUP", LarrName, LarrData, LarrParadirection, ref LarrValue, LarrParadatatype, LarrParasize);
                            DsGroups.AcceptChanges();

                            // LarrValue is filled by storeProcedureNonQuery through its ref
                            // parameter. Index 0 holds the GID value it returns.
                            grId = LarrValue[0].ToString();
                            grName = txtName.Text.Trim();
                            grDesc = txtDesc.Text.Trim();

                            DB.closeConnection();
                            DB.Dispose();
                            // The page runs inside a parent window. This script refreshes the
                            // parent's group grid and hides the popup that holds this page.
                            ScriptManager.RegisterClientScriptBlock(this, GetType(), "window", "javascript:parent.RefreshGrid_Group();parent._GeneralWindow.Hide();", true);
                        }
                        catch (Exception ex)
                        {
                            // DB may still be null if the connection object itself failed to
                            // build, so it is only closed and disposed when it exists.
                            if (DB != null)
                            {
                                DB.closeConnection();
                                DB.Dispose();
                            }
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID] == "READONLY")
                    {
                        // DsGroups is restored first because ReadOnlySetting binds the user list
                        // to Tables[0]. Without this step, the DataSet would have no tables.
                        DsGroups = (DataSet)ViewState["DsGroups"];
                        ReadOnlySetting();
                    }
                    else if (Request[postEventArgumentID] == "APPLYALLUSERS")
                    {
                        try
                        {
                            DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            DsGroups = (DataSet)ViewState["DsGroups"];
                            string LstrRight = "";
                            // The string is built exactly as in SAVE, one Y or N for each of
                            // chkRights0..11, so members receive the same 12-character value that
                            // a save would store.
                            for (int i = 0; i <= 11; i++)
                            {
                                DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuRightSecurity.Items[0]).FindControl("chkRights" + i);
                                LstrRight = LstrRight + (tmpchk.Checked == true ? "Y" : "N");
                            }

                            // Only an existing group (ACTIONTYPE 2) has members in Tables[2]. Each
                            // member's USERMASTER row gets its APPRIGHT replaced by the string
                            // above.
                            if (ACTIONTYPE == 2)
                            {
                                for (int i1 = 0; i1 <= DsGroups.Tables[2].Rows.Count - 1; i1++)
                                {
                                    DB.OpenConnection();
                                    DB.cmdExecuteNonQuery("UPDATE USERMASTER SET APPRIGHT='" + LstrRight + "'WHERE USERID='" + DsGroups.Tables[2].Rows[i1]["USERID"].ToString().Replace("'", "''") + "'", null, null, null, null);
                                }
                            }
                            DB.closeConnection();
                            DB.Dispose();
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else
                    {
                        // Any other postback restores the DataSet so that later code in the
                        // request sees the loaded tables.
                        DsGroups = (DataSet)ViewState["DsGroups"];
                    }
                }
            

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
               
            }
            finally
            {
                // Runs on success, on a caught error and on the early returns in SAVE.
                blnCallFromLoad = false;
            }
        }

        /// <summary>
        /// Fills every control from GETGROUPDATA: it binds the user list, and for an existing group
        /// it loads the name, description, read-only flag, both rights strings and the member
        /// ticks. It then locks controls for the literal IDs GR0000 and GR0001.
        /// </summary>
        private void DisplayGroupData()
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                GROUPID = Request["GROUPID"].Trim();
                string LstrActionType = Request["ACTIONTYPE"].Trim();
                ACTIONTYPE = Convert.ToInt32(LstrActionType);
                System.Collections.ArrayList LarrName = new System.Collections.ArrayList();
                System.Collections.ArrayList LarrData = new System.Collections.ArrayList();
                int intCnt;
                LarrName.Add("GUID");

                if (ACTIONTYPE == 1)
                { LarrData.Add(0); }
                else
                {
                    LarrData.Add(GROUPID);
                }
                // The result is read by position: "Table" (Tables[0]) is the user list, Tables[1]
                // is the single group row, and Tables[2] is the member list.
                DsGroups = DB.storeProcedureDataset("GETGROUPDATA", LarrName, LarrData, null, null, null, null);

                // For GR0000, users flagged READONLYUSER are taken out of the list before binding,
                // so they cannot be chosen as members.
                if (GROUPID == "GR0000")
                {
                    // Select returns an array of rows, so removing rows from the table while
                    // looping over that array does not disturb the loop.
                    foreach (DataRow adrDelete in DsGroups.Tables["Table"].Select("READONLYUSER = 'True'"))
                    {
                        if ((bool)adrDelete["READONLYUSER"] == true)
                        {
                            DsGroups.Tables["Table"].Rows.Remove(adrDelete);
                        }
                    }
                    DsGroups.Tables["Table"].AcceptChanges();
                    ClbxUser.DataSource = DsGroups.Tables["Table"].DefaultView;
                }
                else
                {
                    ClbxUser.DataSource = DsGroups.Tables["Table"];
                }
                // A DataColumn's Caption falls back to its ColumnName, so column 1 supplies the
                // displayed text and column 0 the item value.
                ClbxUser.TextField = DsGroups.Tables["Table"].Columns[1].Caption.ToString();
                ClbxUser.ValueField = DsGroups.Tables["Table"].Columns[0].Caption.ToString();
                ClbxUser.DataBind();

                // The read-only box starts cleared, so a new group (ACTIONTYPE 1) always opens as
                // not read-only.
                DevExpress.Web.ASPxCheckBox reachk;
                reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                reachk.Checked = false;

                if (ACTIONTYPE != 1)
                {
                    txtName.Text = DsGroups.Tables[1].Rows[0]["GROUPNAME"].ToString();
                    txtDesc.Text = DsGroups.Tables[1].Rows[0]["GROUPDESC"].ToString();

                    // GROUPRIGHT and GROUPAPPRIGHT are the Y/N strings that SAVE writes as GRIGHT
                    // and APPRIGHT.
                    string GrAccRightstr = DsGroups.Tables[1].Rows[0]["GROUPRIGHT"].ToString();
                    chrArr = GrAccRightstr.ToCharArray();

                    string GrAppRightstr = DsGroups.Tables[1].Rows[0]["GROUPAPPRIGHT"].ToString();
                    ArrAppRight = GrAppRightstr.ToCharArray();

                    // A read-only group shows the box ticked and locked, and ReadOnlySetting then
                    // clears and disables the rights boxes.
                    if (DsGroups.Tables[1].Rows[0]["READONLYGROUP"].ToString() == "True")
                    {
                        reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                        reachk.Checked = true;
                        reachk.ClientEnabled = false;
                        ReadOnlySetting();
                        if (GROUPID == "GR0001")
                        {
                            reachk.ClientEnabled = false;
                        }
                    }
                    else
                    {
                        reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                        reachk.Checked = false;
                        if (reachk.Checked == true)
                        {
                            reachk.ClientEnabled = false;
                        }
                    }
                    // Only the Y positions change a box: each one is ticked and enabled, while N
                    // leaves the box as it is on the page. For GR0001 each box set this way is
                    // then locked.
                    for (int i = 0; i <= chrArr.GetUpperBound(0); i++)
                    {
                        // Indexes 0..8 map to chkGroup0..8, and indexes from 9 map to chkSec(i-9).
                        // For example, "NNNNNNNNNYNN" ticks only chkSec0.
                        if (i < 9)
                        {
                            if (chrArr[i].ToString() == "Y")
                            {
                                reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i);

                                reachk.ClientEnabled = true;
                                reachk.Checked = true;
                                if (GROUPID == "GR0001")
                                {
                                    reachk.ClientEnabled = false;
                                }
                            }
                        }
                        else
                        {
                            if (chrArr[i].ToString() == "Y")
                            {
                                reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + (i - 9));
                                reachk.ClientEnabled = true;
                                reachk.Checked = true;
                                if (GROUPID == "GR0001")
                                {
                                    reachk.ClientEnabled = false;
                                }
                            }
                        }
                    }
                    // Index 12 is skipped, so any character after the twelfth in the stored
                    // application rights has no check box.
                    for (int i = 0; i <= ArrAppRight.GetUpperBound(0); i++)
                    {
                        if (ArrAppRight[i].ToString() == "Y" && i != 12)
                        {

                            reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuRightSecurity.Items[0]).FindControl("chkRights" + i);
                            reachk.CheckState = DevExpress.Web.CheckState.Checked;
                            if (GROUPID == "GR0001")
                            {
                                reachk.ClientEnabled = false;
                            }
                        }
                    }

                    for (int i = 0; i < DsGroups.Tables[2].Rows.Count; i++)
                    {
                        // Members are matched to list items by USERNAME text, not by ID. A member
                        // whose name is not in the bound list (for example one removed for GR0000)
                        // gets no tick.
                        intCnt = ClbxUser.Items.IndexOfText(DsGroups.Tables[2].Rows[i]["USERNAME"].ToString());
                        if (intCnt >= 0)
                        {
                            ClbxUser.ClientEnabled = true;
                            ClbxUser.Items[intCnt].Selected = true;
                        }
                    }

                    // For GR0000 every rights box and the read-only box are disabled on the
                    // client, whatever the stored strings contain.
                    if (GROUPID == "GR0000")
                    {
                        for (int i = 0; i <= 8; i++)
                        {
                            reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i);
                            reachk.ClientEnabled = false;
                        }
                        for (int i = 0; i <= 2; i++)
                        {
                            reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + i);
                            reachk.ClientEnabled = false;
                        }
                        for (int i = 0; i <= 11; i++)
                        {
                            reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuRightSecurity.Items[0]).FindControl("chkRights" + i);
                            reachk.ClientEnabled = false;
                        }
                        reachk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly");
                        reachk.ClientEnabled = false;
                    }
                }
                DB.closeConnection();
                DB.Dispose();
                // For GR0001 the whole read-only menu is disabled, so its read-only state cannot
                // be changed from this page.
                if (GROUPID == "GR0001")
                {
                    mnuReadOnly.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

       

        /// <summary>
        /// Switches the rights check boxes between the read-only layout and the normal layout,
        /// based on the read-only box, and then rebinds the user list. It reads DsGroups.Tables[0],
        /// so callers must load or restore DsGroups first.
        /// </summary>
        protected void ReadOnlySetting()
        {
            try
            {
                // The same filter is applied in both branches. Binding a DataTable goes through
                // its DefaultView, so the RowFilter set here controls which users the list shows.
                if ((((DevExpress.Web.MenuItem)mnuReadOnly.Items[0]).FindControl("chkReadOnly") as DevExpress.Web.ASPxCheckBox).Checked == true)
                {
                    DsGroups.Tables[0].DefaultView.RowFilter = "USERNAME <> '???'";
                    // Read-only state: the security boxes are disabled, chkGroup0..2 are cleared,
                    // chkGroup3..8 are cleared and disabled, and all 12 application-right boxes
                    // are cleared, with their menu disabled.
                    for (int i = 0; i <= 2; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + i) as DevExpress.Web.ASPxCheckBox).ClientEnabled = false;
                    }
                    for (int i = 0; i <= 2; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i) as DevExpress.Web.ASPxCheckBox).Checked = false;
                    }
                    // Disabling the menu locks all chkRights boxes together, instead of going
                    // through them one by one.
                    mnuRightSecurity.Enabled = false;
                    for (int i = 3; i <= 8; i++)
                    {
                        DevExpress.Web.ASPxCheckBox tmpchk = (DevExpress.Web.ASPxCheckBox)((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i);
                        tmpchk.Checked = false;
                        tmpchk.ClientEnabled = false;
                    }
                    for (int i = 0; i <= 2; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + i) as DevExpress.Web.ASPxCheckBox).Checked = false;
                    }
                    for (int i = 0; i <= 11; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuRightSecurity.Items[0]).FindControl("chkRights" + i) as DevExpress.Web.ASPxCheckBox).Checked = false;
                    }
                    // Rebinding after the filter is set makes the list show the filtered view.
                    ClbxUser.DataSource = DsGroups.Tables[0];
                    ClbxUser.TextField = DsGroups.Tables[0].Columns[1].Caption;
                    ClbxUser.ValueField = DsGroups.Tables[0].Columns[0].Caption;
                    ClbxUser.DataBind();
                }
                else
                {
                    // Normal state: every group and security box, together with both menus, is
                    // enabled again. chkGroup0..2 are still cleared, so the user has to tick them
                    // again.
                    DsGroups.Tables[0].DefaultView.RowFilter = "USERNAME <> '???'";

                    for (int i = 0; i <= 8; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i) as DevExpress.Web.ASPxCheckBox).ClientEnabled = true;
                    }
                    mnuRightSecurity.Enabled = true;
                    mnuSecurity.Enabled = true;
                    for (int i = 0; i <= 2; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuSecurity.Items[0]).FindControl("chkSec" + i) as DevExpress.Web.ASPxCheckBox).ClientEnabled = true;
                    }

                    for (int i = 0; i <= 2; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i) as DevExpress.Web.ASPxCheckBox).Checked = false;
                    }
                    for (int i = 0; i <= 8; i++)
                    {
                        (((DevExpress.Web.MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkGroup" + i) as DevExpress.Web.ASPxCheckBox).ClientEnabled = true;
                    }
                    // The list is rebound in this branch as well, so both layouts show the same
                    // filtered view.
                    ClbxUser.DataSource = DsGroups.Tables[0];
                    ClbxUser.TextField = DsGroups.Tables[0].Columns[1].Caption;
                    ClbxUser.ValueField = DsGroups.Tables[0].Columns[0].Caption;
                    ClbxUser.DataBind();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
    }
}
