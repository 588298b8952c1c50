/*
 * Drives an administration page for user accounts, groups, external users, concurrent users,
 * connected sessions, the connection log and login and two-factor settings. The first request
 * loads normal users and counts. Each postback is routed by the text of its event argument to one
 * branch of Page_Load. That branch queries or updates the database through clsSQLDBOperation,
 * rebinds a grid and often registers client script. Grid tables are kept in ViewState under fixed
 * keys so the DataBinding handlers can give the same data back to the grids on later requests.
 * ALLCOUNT fills the licence counts that the validation branches check before the client may open
 * a create dialog.
 */
using System;
using System.Web.UI;
using System.Data;
using System.Collections;
using System.Linq;
using DBOperation;
using DevExpress.Web;
using DevExpress.Data;
using DevExpress.Web.Data;
using DevExpress.XtraPrinting;
using System.Drawing.Printing;
using System.Data.SqlClient;
using System.IO;
using GalbeRio;
using System.Web.UI.HtmlControls;

namespace EvlaVia
{
    /// <summary>
    /// Each request builds a new page instance, so the private fields below start at their defaults
    /// every time. Only ViewState entries carry data between postbacks, and ALLCOUNT must run in a
    /// request before any of the count fields are read.
    /// </summary>
    public class UsersGroups : System.Web.UI.Page
    {
        /// <summary>
        /// Flag to find user trail or Not
        /// </summary>
        private Boolean dv_blnTrail;

        /// <summary>
        ///Get no of users from the Settings 
        /// </summary>
        private int str_NoOfUsers;

        /// <summary>
        ///Get no of Concurrent Users from the Settings 
        /// </summary>
        private int str_NoOfConUsers;

        /// <summary>
        ///Get no of read only users from the settings 
        /// </summary>
        private int str_NoOfReadOnlyuser;

        /// <summary>
        ///Get no of external users from the settings 
        /// </summary>
        private int str_NoOfExtUsers;

        /// <summary>
        ///Get Key file Count 
        /// </summary>
        private int KeyCount;

        /// <summary>
        ///Get Read-Only Key file Count 
        /// </summary>
        private int RKeyCount;

        /// <summary>
        /// Get External Key File Count
        /// </summary>
        private int EKeyCount;

        /// <summary>
        /// DataSet to hold users and groups details
        /// </summary>
        private DataSet dsUsers;

        /// <summary>
        /// for database oprations
        /// </summary>
        private DBOperation.clsSQLDBOperation DB;

        /// <summary>
        /// Controls come from the markup by ID. The grid IDs are also named as strings in
        /// mnuExporter_ItemClick, so renaming a grid means changing both places.
        /// </summary>
        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected ASPxPopupControl popupDeleteUser;
        protected ASPxComboBox cmbUsers;
        protected ASPxButton btnConfirmDelete;
        protected ASPxButton btnCancelDelete;
        protected ASPxGridViewExporter exporter;
        protected UpdatePanel UpdateTab;
        protected ASPxPanel pnlMenu;
        protected ASPxListBox lstUG;
        protected ASPxPanel pnlTitle;
        protected ASPxImage imgTitle;
        protected ASPxLabel lblTitle;
        protected UpdatePanel UpdatePanel3;
        protected ASPxMenu mnuExporter;
        protected ASPxPageControl pgCtrlUG;
        protected UpdatePanel UpdatePanel1;
        protected ASPxPageControl pageUsers;
        protected ASPxGridView gvAllUsers;
        protected ASPxLabel lblNormalUserCnt;
        protected ASPxLabel lblNormalUserCntAns;
        protected ASPxButton btnNew;
        protected ASPxButton btnEdit;
        protected ASPxButton btnDelete;
        protected ASPxGridView gvADUsers;
        protected ASPxLabel lblNormalADUserCnt;
        protected ASPxLabel lblNormalADUserCntAns;
        protected ASPxButton btnAdd;
        protected UpdatePanel UPListGroup;
        protected ASPxGridView gvGroups;
        protected ASPxButton btnGrpNew;
        protected ASPxButton btnGrpEdit;
        protected ASPxButton btnGrpDelete;
        protected UpdatePanel UPExtUsers;
        protected ASPxGridView gvExtUser;
        protected ASPxLabel lblExtUserCnt;
        protected ASPxLabel lblExtUserCntAns;
        protected ASPxButton btnExtNew;
        protected ASPxButton btnExtEdit;
        protected ASPxButton btnExtDelete;
        protected UpdatePanel UPConUsers;
        protected ASPxPageControl pageConUsers;
        protected ASPxGridView gvConUsers;
        protected ASPxLabel lblConcUserCnt;
        protected ASPxLabel lblConcUserCntAns;
        protected ASPxButton btnConNew;
        protected ASPxButton btnConEdit;
        protected ASPxButton btnConcDelete;
        protected ASPxGridView gvConADUsers;
        protected ASPxLabel lblConcADUserCnt;
        protected ASPxLabel lblConcADUserCntAns;
        protected ASPxButton btnConAdd;
        protected UpdatePanel UPConnecteduser;
        protected ASPxGridView gvConnectedUser;
        protected ASPxLabel lblConnectedUserCnt;
        protected ASPxLabel lblConnectedUserCntAns;
        protected ASPxButton btnRefreshConuser;
        protected ASPxButton btnDeleteConUser;
        protected UpdatePanel UPConnectionLog;
        protected ASPxLabel lbltitel;
        protected ASPxDateEdit dateeditlog;
        protected ASPxButton btnDeleteLog;
        protected ASPxGridView gvConnectionLog;
        protected UpdatePanel upPanelLoginAttempts;
        protected ASPxPanel ASPxPanel1;
        protected ASPxCheckBox chkLoginAttempts;
        protected ASPxLabel lblNote;
        protected ASPxSpinEdit txtLoginAttempts;
        protected ASPxButton btnSaveLoginAttempts;
        protected ASPxPanel ASPxPanel2;
        protected ASPxLabel ASPxLabel1;
        protected ASPxCheckBox chkApp;
        protected ASPxCheckBox chkEmail;
        protected ASPxCheckBox chkRemem;
        protected ASPxSpinEdit spnRemem;
        protected ASPxButton btnSaveTWOFASettings;
        protected ASPxLabel ASPxLabel2;
        protected ASPxComboBox cmbUser;
        protected ASPxButton btnResetUserTwoFA;
        protected ASPxPopupControl GeneralWindow;
        protected PopupControlContentControl PopupControlContentControl4;
        protected ASPxPopupControl WinMessage;
        protected PopupControlContentControl PopupControlContentControl9;

        /// <summary>
        /// Not stored in ViewState, so every postback starts as NormalUser. Branches that need
        /// concurrent users must set it before calling FillUsers, and a plain REFRESH therefore
        /// always reloads normal users.
        /// </summary>
        private string UserType = USERTYPE.NormalUser.ToString();

        /// <summary>
        /// Compared by name through ToString, while the numbers match the USERTYPE column:
        /// FillUsers keeps USERTYPE 0 rows for NormalUser and USERTYPE 1 rows for ConcurrentUser.
        /// </summary>
        public enum USERTYPE
        {
            NormalUser = 0,
            ConcurrentUser = 1
        }

        #region Page Events

        #region Page Load
        /// <summary>
        /// Login is checked first, then the initial GET loads data and a postback is dispatched on
        /// Request[postEventArgumentID], the argument the client passed with the postback. Most
        /// tests use Contains or StartsWith, so the first match wins and a new argument must not
        /// contain the text of an earlier one. A postback without an event argument makes the first
        /// Contains throw, and the outer catch reports that through Common.Error_Display.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                //Fill in users and groups initially                   
                if (!IsPostBack)
                {
                    // FillUsers binds gvAllUsers through GetAllUsers and stores dsUser in
                    // ViewState, which the tab branches below read on later postbacks.
                    this.FillUsers(this.UserType);
                    this.ALLCOUNT();
                }
                else //if the user clicks the tab call this procedure
                {
                    if (Request[postEventArgumentID].Contains("TabADUsers"))
                    {
                        this.UserType = USERTYPE.NormalUser.ToString();
                        this.dsUsers = new DataSet();
                        this.dsUsers = (DataSet)this.ViewState["dsUser"];
                        // The DataSet read from ViewState is replaced again by FillUsers, which
                        // reloads normal users and stores them. The filter below therefore works
                        // on freshly loaded rows.
                        this.FillUsers(this.UserType);
                        // RowFilter on DefaultView narrows the view to rows whose AUTHENTICATION
                        // text, produced by the CASE in FillUsers, is 'Active Dir'. The table
                        // itself keeps every row, so the same table can serve other views.
                        this.dsUsers.Tables["USER"].DefaultView.RowFilter = "AUTHENTICATION = 'Active Dir'";
                        this.gvADUsers.DataSource = this.dsUsers.Tables["USER"].DefaultView;
                        this.gvADUsers.DataBind();
                        // USERID moves to the end, and a VisibleIndex of -1 hides USERTYPE and
                        // AUTHENTICATION, which hold the same value in every filtered row.
                        this.gvADUsers.Columns["USERID"].VisibleIndex = 8;
                        this.gvADUsers.Columns["USERTYPE"].VisibleIndex = -1;
                        this.gvADUsers.Columns["AUTHENTICATION"].VisibleIndex = -1;
                        this.gvADUsers.Columns["USERNAME"].Caption = Resources.Resource.col_UserID;
                        this.gvADUsers.Columns["FULLNAME"].Caption = Resources.Resource.col_FName;
                        this.gvADUsers.Columns["EMAIL"].Caption = Resources.Resource.col_Email;
                        this.gvADUsers.Columns["GROUPS"].Caption = Resources.Resource.col_Groups;
                        this.gvADUsers.Columns["USERID"].Caption = Resources.Resource.cap_userid;
                        this.gvADUsers.Columns["ACTIVE"].Caption = Resources.Resource.col_Active;
                        this.gvADUsers.Columns["READONLYUSER"].Caption = Resources.Resource.col_ReadOnly;
                        this.gvADUsers.Columns["ALLOWWEBACCESS"].Caption = "Web Access";
                        this.gvADUsers.Columns["GROUPS"].VisibleIndex = 4;
                        this.gvADUsers.Columns["ACTIVE"].VisibleIndex = 5;
                        this.gvADUsers.Columns["READONLYUSER"].VisibleIndex = 6;
                        this.ViewState["dsUser"] = this.dsUsers;
                        // GVADUSERSDATA is the table that gvADUsers_DataBinding restores and
                        // filters again when the grid rebinds on a later request.
                        this.ViewState["GVADUSERSDATA"] = dsUsers.Tables["USER"];
                        // VisibleRowCount counts rows after the filter, so the label shows only
                        // directory users.
                        this.lblNormalADUserCntAns.Text = gvADUsers.VisibleRowCount.ToString();
                    }
                    else if (Request[postEventArgumentID].Contains("TabAllUsers"))
                    {
                        // FillUsers already writes dsUser to ViewState, so the next line stores
                        // the same set again.
                        this.FillUsers(this.UserType);
                        this.ViewState["dsUser"] = this.dsUsers;
                    }
                    //Refresh Groups
                    else if (Request[postEventArgumentID].Contains("FILLGROUPS"))
                    {
                        // Groups are read fresh and ordered by name. The result table is kept in
                        // ViewState GROUPS so gvGroups_DataBinding can rebind it. This block
                        // matches REFRESH_GROUP, except that it also turns on the focused row.
                        this.DB = new clsSQLDBOperation(Common.GetConnStr());
                        this.gvGroups.SettingsBehavior.AllowFocusedRow = true;
                        DataSet dsRefresh = new DataSet();
                        dsRefresh = DB.cmdDataset("SELECT GROUPID,GROUPNAME,GROUPDESC FROM GROUPMASTER ORDER BY GROUPNAME");
                        this.gvGroups.DataSource = dsRefresh.Tables["Table"];
                        this.ViewState["GROUPS"] = this.gvGroups.DataSource;
                        this.gvGroups.DataBind();
                        this.gvGroups.Columns["GROUPNAME"].VisibleIndex = 0;
                        this.gvGroups.Columns["GROUPDESC"].VisibleIndex = 1;
                        this.gvGroups.Columns["GROUPID"].VisibleIndex = 2;
                        this.gvGroups.Columns["GROUPNAME"].Caption = Resources.Resource.RVname;
                        this.gvGroups.Columns["GROUPDESC"].Caption = Resources.Resource.WFCap_Desc;
                        this.gvGroups.Columns["GROUPID"].Caption = Resources.Resource.cap_userid;
                        this.gvGroups.Columns["GROUPNAME"].Width = 120;
                        this.DB.closeConnection();
                        this.DB.Dispose();
                    }
                    else if (Request[postEventArgumentID].Contains("FILLCONUSERS##"))
                    {
                        // The text after FILLCONUSERS## becomes the user type. For example,
                        // 'FILLCONUSERS##ConcurrentUser' loads concurrent users. Text matching
                        // neither enum name still removes USERTYPE 0 rows in FillUsers, but binds
                        // no grid.
                        this.UserType = Request[postEventArgumentID].Replace("FILLCONUSERS##", "");
                        FillUsers(this.UserType);
                    }
                    //concurrent users
                    else if (Request[postEventArgumentID].Contains("TabConUsers"))
                    {
                        UserType = USERTYPE.ConcurrentUser.ToString();
                        // Focus is reset to the first row before the concurrent grid is rebound.
                        this.gvConUsers.FocusedRowIndex = 0;
                        FillUsers(this.UserType);
                    }
                    else if (Request[postEventArgumentID] == "REFRESH")
                    {
                        // UserType is still NormalUser here, because it is never restored between
                        // requests. FillUsers already binds gvAllUsers through GetAllUsers, and
                        // the rebinding below uses the whole table without the authentication
                        // filter.
                        this.FillUsers(this.UserType);
                        this.ViewState["dsUser"] = this.dsUsers;
                        this.gvAllUsers.DataSource = this.dsUsers.Tables["USER"];
                        this.gvAllUsers.DataBind();
                    }
                    else if (Request[postEventArgumentID].StartsWith("REFRESH_NEWUSER##"))
                    {
                        // REFRESH_NEWUSER## carries the user type to reload, for example
                        // 'REFRESH_NEWUSER##NormalUser'. StartsWith keeps it apart from the plain
                        // REFRESH test above, which needs an exact match.
                        UserType = Request[postEventArgumentID].Replace("REFRESH_NEWUSER##", "");
                        this.FillUsers(this.UserType);
                        this.ViewState["dsUser"] = this.dsUsers;
                        this.gvAllUsers.DataSource = this.dsUsers.Tables["USER"];
                        this.gvAllUsers.DataBind();
                        this.lblNormalUserCntAns.Text = gvAllUsers.VisibleRowCount.ToString();
                    }
                    //Refresh SubMenu Groups(To Grid)
                    else if (Request[postEventArgumentID] == "REFRESH_GROUP")
                    {
                        this.DB = new clsSQLDBOperation(Common.GetConnStr());
                        DataSet dsRefresh = new DataSet();
                        dsRefresh = DB.cmdDataset("SELECT GROUPID,GROUPNAME,GROUPDESC FROM GROUPMASTER  ORDER BY GROUPNAME");
                        this.gvGroups.DataSource = dsRefresh.Tables["Table"];
                        this.ViewState["GROUPS"] = this.gvGroups.DataSource;
                        this.gvGroups.DataBind();
                        this.gvGroups.Columns["GROUPNAME"].VisibleIndex = 0;
                        this.gvGroups.Columns["GROUPDESC"].VisibleIndex = 1;
                        this.gvGroups.Columns["GROUPID"].VisibleIndex = 2;
                        this.gvGroups.Columns["GROUPNAME"].Caption = Resources.Resource.RVname;
                        this.gvGroups.Columns["GROUPDESC"].Caption = Resources.Resource.WFCap_Desc;
                        this.gvGroups.Columns["GROUPID"].Caption = Resources.Resource.cap_userid;
                        this.gvGroups.Columns["GROUPNAME"].Width = 120;
                        this.DB.closeConnection();
                        this.DB.Dispose();
                    }
                    //Delete users and groups
                    else if (Request[postEventArgumentID].Contains("DELETE##"))
                    {
                        // The argument has the form DELETE##index,kind,transferId. Kind 1 deletes
                        // a user at a visible row of gvAllUsers, kind 3 one of gvConUsers, kind 2
                        // the focused group and kind 4 an external user. For example,
                        // 'DELETE##2,1,X' deletes row 2 of gvAllUsers and passes X as REPLACEUID.
                        // Fewer than three comma parts, or non-numeric index or kind text, throw
                        // into the outer catch.
                        string[] objDelvalue = Request[postEventArgumentID].Replace("DELETE##", "").Split(',');
                        string docid = objDelvalue[0];
                        string selecteduser = objDelvalue[1];
                        string trasferOwnershipId = objDelvalue[2];

                        Int32 iUsers = Convert.ToInt32(selecteduser);

                        //Users Type
                        if (iUsers == 1 || iUsers == 3)
                        {
                            Int32 iDocid = Convert.ToInt32(docid);
                            // btnDelete_Click sets UserType to the kind it deleted, so this reload
                            // uses that type. With an empty transfer id nothing is deleted and
                            // UserType stays NormalUser.
                            btnDelete_Click(iDocid, iUsers, trasferOwnershipId);
                            this.FillUsers(this.UserType);
                        }
                        //Group Type
                        else if (iUsers == 2)
                        {
                            DB = new clsSQLDBOperation(Common.GetConnStr());
                            DataSet DS = new DataSet();
                            // The group comes from the focused row of gvGroups, not from the index
                            // carried in the argument.
                            string grpid = this.gvGroups.GetRowValues(this.gvGroups.FocusedRowIndex, new string[] { "GROUPID" }).ToString();

                            // Both reserved IDs are rejected with an alert before any SQL runs.
                            if (grpid == "GR0000" || grpid == "GR0001")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A77 + "\\n{0}\");", ""), true);//cannot delete system gourp!!!
                                return;
                            }

                            // Single quotes in the id are doubled so the value stays inside the
                            // SQL string literal.
                            string delequery = "DELETE FROM GROUPMASTER WHERE GROUPID='" + grpid.Replace("'", "''") + "'";
                            DB.cmdExecuteNonQuery(delequery);

                            // The list is read again after the delete, so the grid and the GROUPS
                            // ViewState entry no longer hold the removed group.
                            DS = DB.cmdDataset("SELECT GROUPID,GROUPNAME,GROUPDESC FROM GROUPMASTER  ORDER BY GROUPNAME");
                            DS.AcceptChanges();
                            this.gvGroups.DataSource = DS.Tables["Table"];
                            this.ViewState["GROUPS"] = this.gvGroups.DataSource;
                            this.gvGroups.DataBind();
                            this.gvGroups.Columns["GROUPNAME"].VisibleIndex = 0;
                            this.gvGroups.Columns["GROUPDESC"].VisibleIndex = 1;
                            this.gvGroups.Columns["GROUPID"].VisibleIndex = 2;
                            this.gvGroups.Columns["GROUPNAME"].Caption = Resources.Resource.RVname;
                            this.gvGroups.Columns["GROUPDESC"].Caption = Resources.Resource.WFCap_Desc;
                            this.gvGroups.Columns["GROUPID"].Caption = Resources.Resource.cap_userid;
                            this.gvGroups.Columns["GROUPNAME"].Width = 120;
                            this.DB.closeConnection();
                            this.DB.Dispose();
                            // The processing window is hidden here and again in the finally block
                            // of Page_Load.
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "window", "HideProcessWindow()", true);
                        }
                        //external User Type

                        else if (iUsers == 4)
                        {
                            Int32 iDocid = Convert.ToInt32(docid);
                            string UID;
                            DB = new clsSQLDBOperation(Common.GetConnStr());

                            // docid is a visible row index into gvExtUser here. It is used to read
                            // that row's USERID, which DELEXTUSER receives as its UID parameter.
                            UID = this.gvExtUser.GetRowValues(iDocid, new string[] { "USERID" }).ToString();

                            System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                            System.Collections.ArrayList paramValue = new System.Collections.ArrayList();

                            paramField.Add("UID");
                            paramValue.Add(UID);

                            DB.storeProcedureNonQuery("DELEXTUSER", paramField, paramValue);
                            DB.closeConnection();
                            DB.Dispose();
                            // FillExtUser reads external users again, so the grid, ViewState
                            // EXTUSER and the count label all drop the deleted user.
                            this.FillExtUser();
                        }



                    }
                    else if (Request[postEventArgumentID] == "VALIDATION")
                    {
                        //Set User count and try =1   regards to Login user
                        //add new user
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        // The loop below keeps ADENABLED from the last row of GETADSETTINGSDATA.
                        // If no rows come back, EDS stays false and the A110 alert ends the
                        // request.
                        Boolean EDS = false;
                        DataTable dt = new DataTable();
                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                        dt = DB.storeProcedureDataTable("GETADSETTINGSDATA", paramField, paramValue);
                        DB.closeConnection();
                        for (int i = 0; i <= dt.Rows.Count - 1; i++)
                        {
                            EDS = Convert.ToBoolean(dt.Rows[i]["ADENABLED"].ToString());
                        }
                        if (EDS == false)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A110 + "\\n{0}\");", ""), true);

                            return;
                        }


                        string[] stArr = clsSocket.GETALLUSERCOUNT().Split(',');
                        string result = "F";
                        // ALLCOUNT refreshes dv_blnTrail and the counts used in the checks below.
                        this.ALLCOUNT();
                        if (this.dv_blnTrail == false)
                        {
                            // The result is 'T' only outside trial mode, when str_NoOfUsers is 0
                            // and RKeyCount is not 1. With str_NoOfUsers 0 and RKeyCount 1, the
                            // M12 alert ends the request, and every other case sends 'F'. For
                            // example, dv_blnTrail false, str_NoOfUsers 0 and RKeyCount 0 give
                            // AllowCreate('T').
                            if (str_NoOfUsers == 0)
                            {
                                if (RKeyCount != 1)
                                {
                                    result = "T";
                                }
                                else if (str_NoOfUsers == 0)
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.M12 + "\\n{0}\");", ""), true);
                                    return;
                                }
                            }
                        }
                        else
                        {
                            result = "F";
                        }
                        //'---compare value validated here--then call toJavascript here---on update add--
                        //'-----Register The ClientScript to call from .js file---
                        String sMesg = "AllowCreate('" + result + "')";
                        // RegisterStartupScript runs AllowCreate in the browser after this
                        // response and passes it the result letter. How 'T' and 'F' are handled is
                        // decided by that client script.
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", sMesg, true);
                        DB.Dispose();
                    }
                    else if (Request[postEventArgumentID] == "CONVALIDATION")
                    {
                        //Set User count and try =1   regards to Login user
                        //add new user
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        DataTable dt = new DataTable();
                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                        dt = DB.storeProcedureDataTable("GETADSETTINGSDATA", paramField, paramValue);
                        DB.closeConnection();
                        DB.Dispose();
                        this.ALLCOUNT();
                        // Concurrent creation is refused with A169 when ALLCOUNT reports a
                        // concurrent count of 0 or trial mode. Otherwise AllowConCreate runs in
                        // the browser.
                        if (str_NoOfConUsers == 0 || this.dv_blnTrail == true)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A169 + "\\n{0}\");", ""), true);
                            return;
                        }
                        String sMesg = "AllowConCreate()";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", sMesg, true);
                        DB.Dispose();
                    }
                    else if (Request[postEventArgumentID] == "CONADVALIDATION")
                    {
                        //Set User count and try =1   regards to Login user
                        //for active directory 
                        Boolean EDB = false;
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        DataTable dt = new DataTable();
                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                        dt = DB.storeProcedureDataTable("GETADSETTINGSDATA", paramField, paramValue);
                        DB.closeConnection();
                        DB.Dispose();
                        for (int i = 0; i <= dt.Rows.Count - 1; i++)
                        {
                            // Same last-row rule as VALIDATION: with no settings rows EDB stays
                            // false, and A110 ends the request.
                            EDB = Convert.ToBoolean(dt.Rows[i]["ADENABLED"].ToString());
                        }
                        if (EDB == false)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A110 + "\\n{0}\");", ""), true);
                            return;
                        }
                        string[] stArr = clsSocket.GETALLUSERCOUNT().Split(',');
                        string result = "F";
                        this.ALLCOUNT();
                        // Creating a directory-backed concurrent user needs AD enabled and a
                        // non-zero concurrent count outside trial mode before AllowConADCreate is
                        // called.
                        if (str_NoOfConUsers == 0 || this.dv_blnTrail == true)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A169 + "\\n{0}\");", ""), true);
                            return;
                        }
                        else if (EDB == false)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A110 + "\\n{0}\");", ""), true);
                            return;
                        }
                        String sMesg = "AllowConADCreate('" + result + "')";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", sMesg, true);
                    }

                    else if (Request[postEventArgumentID] == "NEWVALIDATION")
                    {
                        //Set User count and try =1   regards to Login user
                        //for new user 
                        this.ALLCOUNT();
                        // Only one combination blocks with M12: no trial, str_NoOfUsers 0 and
                        // RKeyCount 1. Every other combination, including trial mode, lets
                        // AllowNewCreate run.
                        if (this.dv_blnTrail == false)
                        {
                            if (str_NoOfUsers == 0 && RKeyCount == 1)
                            {
                                if (str_NoOfUsers == 0)
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.M12 + "\\n{0}\");", ""), true);
                                    return;
                                }
                            }
                        }
                        //'---compare value validated here--then call toJavascript here---on update add--
                        //'-----Register The ClientScript to call from .js file---
                        String sMesg = "AllowNewCreate()";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", sMesg, true);
                    }
                    else if (Request[postEventArgumentID] == "EXTVALIDATION")
                    {
                        //Set User count and try =1   regards to Login user
                        //for external user
                        this.ALLCOUNT();
                        // M13 blocks when no external users are allowed, and EU6 blocks when the
                        // current count has reached the limit. For example, a limit of 3 with 3
                        // external users present gives 3 >= 3 and stops creation.
                        if (str_NoOfExtUsers == 0)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.M13 + "\\n{0}\");", ""), true);
                            return;
                        }
                        if (noExternalUserCreated() >= str_NoOfExtUsers)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.EU6 + "\\n{0}\");", ""), true);
                            return;
                        }
                        //'---compare value validated here--then call toJavascript here---on update add--   

                        //'-----Register The ClientScript to call from .js file---
                        String sMesg = "AllowExtCreate()";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", sMesg, true);
                    }

                    //Concurrent Tab
                    else if (Request[postEventArgumentID].Contains("TabConADUsers"))
                    {
                        UserType = USERTYPE.ConcurrentUser.ToString();
                        this.FillUsers(this.UserType);
                        this.dsUsers = (DataSet)this.ViewState["dsUser"];
                        // FillUsers for ConcurrentUser has just stored dsUser, which is read back
                        // and filtered to concurrent directory users. The table is also kept as
                        // ConADUsers for gvConADUsers_DataBinding.
                        this.dsUsers.Tables["USER"].DefaultView.RowFilter = "USERTYPE = '1' AND AUTHENTICATION = 'Active Dir'";
                        this.gvConADUsers.DataSource = this.dsUsers.Tables["USER"].DefaultView;
                        this.gvConADUsers.DataBind();
                        this.gvConADUsers.Columns["USERID"].VisibleIndex = 8;
                        this.gvConADUsers.Columns["USERTYPE"].VisibleIndex = -1;
                        this.gvConADUsers.Columns["AUTHENTICATION"].VisibleIndex = -1;
                        this.gvConADUsers.Columns["USERNAME"].Caption = Resources.Resource.col_UserID;
                        this.gvConADUsers.Columns["FULLNAME"].Caption = Resources.Resource.col_FName;
                        this.gvConADUsers.Columns["EMAIL"].Caption = Resources.Resource.col_Email;
                        this.gvConADUsers.Columns["GROUPS"].Caption = Resources.Resource.col_Groups;
                        this.gvConADUsers.Columns["ACTIVE"].Caption = Resources.Resource.col_Active;
                        this.gvConADUsers.Columns["READONLYUSER"].Caption = Resources.Resource.col_ReadOnly;
                        this.gvConADUsers.Columns["USERID"].Caption = Resources.Resource.cap_userid;
                        this.gvConADUsers.Columns["ALLOWWEBACCESS"].Caption = "Web Access";
                        this.gvConADUsers.Columns["GROUPS"].VisibleIndex = 4;
                        this.gvConADUsers.Columns["ACTIVE"].VisibleIndex = 5;
                        this.gvConADUsers.Columns["READONLYUSER"].VisibleIndex = 6;
                        this.ViewState["ConADUsers"] = this.dsUsers.Tables["USER"];
                        this.lblConcADUserCntAns.Text = gvConADUsers.VisibleRowCount.ToString();

                    }
                    else if (Request[postEventArgumentID].Contains("REFRESH_EXTUSERS"))
                    {
                        // REFRESH_EXTUSERS and FILLEXTUSERS both only reload the external user
                        // grid.
                        FillExtUser();
                    }
                    else if (Request[postEventArgumentID].Contains("FILLEXTUSERS"))
                    {
                        FillExtUser();
                    }
                    else if (Request[postEventArgumentID].Contains("FILLCONNECTEDUSER"))
                    {
                        // FILLCONNECTEDUSER and REFRESHCONNECTEDUSER both reload the session grid
                        // through ConnectedUser.
                        this.ConnectedUser();
                    }
                    else if (Request[postEventArgumentID].Contains("REFRESHCONNECTEDUSER"))
                    {
                        this.ConnectedUser();
                    }
                    else if (Request[postEventArgumentID].Contains("DELETECONNECTEDUSER##"))
                    {
                        try
                        {
                            // Nothing happens when no row is focused, because the index is then
                            // negative.
                            if (gvConnectedUser.FocusedRowIndex >= 0)
                            {
                                DataTable dt;
                                string userid = this.gvConnectedUser.GetRowValues(this.gvConnectedUser.FocusedRowIndex, new string[] { "USERID" }).ToString();
                                string ConnectedUserWorkStation = this.gvConnectedUser.GetRowValues(this.gvConnectedUser.FocusedRowIndex, new string[] { "COMPUTERNAME" }).ToString();
                                string WorkStationName = System.Environment.MachineName;
                                const string CONNECTIONDB_NAME = "dvsb";
                                DB = new clsSQLDBOperation(Common.GetConnStr());
                                // The USERID prefix picks the table: UR reads USERMASTER and EU
                                // reads EXTERNALUSER. Any other prefix gets an empty table, which
                                // skips the desktop check below.
                                if (userid.StartsWith("UR"))
                                {
                                    dt = DB.cmdDataTable("SELECT USERID,COMPUTERNAME,LOGIN,LOGINFROM FROM USERMASTER WHERE UPPER(USERID)='" + userid.Trim().ToUpper().Replace("'", "''") + "' AND  DELFLAG='1'");
                                }
                                else if (userid.StartsWith("EU"))
                                {
                                    dt = DB.cmdDataTable("SELECT USERID,COMPUTERNAME,LOGIN,LOGINFROM FROM EXTERNALUSER WHERE UPPER(USERID)='" + userid.Trim().ToUpper().Replace("'", "''") + "' AND  DELFLAG='1'");
                                }
                                else
                                {
                                    dt = new DataTable();
                                }
                                // Environment.MachineName is the name of the machine running this
                                // web code. A session whose COMPUTERNAME matches it, compared
                                // without case, is refused with GU31 before anything is ended.
                                if (string.Compare(WorkStationName, ConnectedUserWorkStation, ignoreCase: true) == 0)
                                {
                                    // logout your self is not allowed.
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "",
                                        "alert('" + Resources.messages.GU31.ToString() + "');", true);
                                    DB.closeConnection();
                                    DB.Dispose();
                                    return;
                                }
                                // LOGINFROM '1' together with a true LOGIN flag also gets GU31.
                                // Convert.ToBoolean throws if LOGIN is DBNull, and the local catch
                                // reports that.
                                if (dt.Rows.Count > 0 && dt.Rows[0]["LOGINFROM"].ToString() == "1" && Convert.ToBoolean(dt.Rows[0]["LOGIN"]))
                                {
                                    // desktop users cannot be logged off.
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "",
                                        "alert('" + Resources.messages.GU31.ToString() + "');", true);
                                    DB.closeConnection();
                                    DB.Dispose();
                                    return;
                                }
                                // The batch builds one string of KILL statements for every session
                                // in SYS.SYSPROCESSES whose database is the one named by
                                // CONNECTIONDB_NAME and whose HOSTNAME is the user's workstation,
                                // then executes it. For example, sessions 51 and 62 give 'KILL 51;
                                // KILL 62; '. COALESCE starts the string from empty on the first
                                // row, and with no matching session @SQL stays NULL.
                                string sql = $@"DECLARE @SQL VARCHAR(8000) 
                                                SELECT @SQL=COALESCE(@SQL,'')+'KILL '+CAST(SPID AS VARCHAR(10))+ '; ' 
                                                FROM SYS.SYSPROCESSES WHERE DBID=DB_ID('{CONNECTIONDB_NAME}') AND HOSTNAME='{ConnectedUserWorkStation.Replace("'", "''")}' EXEC(@SQL)  ";
                                DB.cmdExecuteNonQuery(sql);
                                // After the sessions end, the LOGIN flag in the matching table is
                                // set to '0', and ConnectedUser reloads the list.
                                if (userid.StartsWith("UR"))
                                {
                                    sql = "UPDATE USERMASTER SET LOGIN='0' WHERE USERID='" + userid.Replace("'", "''") + "'";
                                    DB.cmdExecuteNonQuery(sql);
                                }
                                else if (userid.StartsWith("EU"))
                                {
                                    sql = "UPDATE EXTERNALUSER SET LOGIN='0' WHERE USERID='" + userid.Replace("'", "''") + "'";
                                    DB.cmdExecuteNonQuery(sql);
                                }
                                DB.closeConnection();
                                DB.Dispose();
                                this.ConnectedUser();
                            }
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("FILLCONNECTIONLOG"))
                    {
                        // The delete button starts disabled. DATEEDITCHANGE enables it once a date
                        // is picked.
                        this.Connectionlog();
                        this.btnDeleteLog.Enabled = false;
                    }
                    else if (Request[postEventArgumentID].Contains("DATEEDITCHANGE"))
                    {
                        // The delete button is enabled only when the log grid has rows and the
                        // date editor holds text.
                        try
                        {
                            //if DateEdit is not Null then enable delete button else it will be Disable
                            if (gvConnectionLog.VisibleRowCount == 0)
                            {
                                btnDeleteLog.Enabled = false;
                            }
                            else
                            {
                                if (string.IsNullOrEmpty(dateeditlog.Text))
                                    btnDeleteLog.Enabled = false;
                                else
                                    btnDeleteLog.Enabled = true;
                            }
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("DELETECONNECTIONLOG"))
                    {
                        DataTable dt = new DataTable();
                        try
                        {
                            DB = new clsSQLDBOperation(Common.GetConnStr());
                            // Entries strictly older than the picked date are removed. The
                            // invariant 'yyyy-MM-ddTHH:mm:ss' form reads the same in SQL Server
                            // whatever the page culture is, and the log is reloaded afterwards.
                            string sql = "DELETE FROM USERLOGMASTER WHERE  TIME <'" + dateeditlog.Date.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "'";
                            DB.cmdExecuteNonQuery(sql);
                            DB.closeConnection();
                            DB.Dispose();
                            this.Connectionlog();
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("FILLLOGINSETTINGS"))
                    {
                        this.LoginAttempts();
                    }
                    else if (Request[postEventArgumentID].Contains("SAVETWOFASETTINGS"))
                    {
                        // Four tags are written through UPDATESERVERSETTINGS with TAGNAME, TAGVAL
                        // and TAGPARAM. The same two lists are cleared before each call, so values
                        // from the previous tag are not sent again.
                        DB = new clsSQLDBOperation(Common.GetConnStr());

                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();

                        paramField.Clear();
                        paramValue.Clear();

                        paramField.Add(Enums.SERVERSETTINGS.TAGNAME.ToString());
                        paramValue.Add("2FA_ENABLE");

                        paramField.Add(Enums.SERVERSETTINGS.TAGVAL.ToString());
                        // 2FA_ENABLE is TRUE when either method is ticked, so app only or email
                        // only both count as enabled.
                        if (this.chkApp.Checked == true || this.chkEmail.Checked == true)
                        {
                            paramValue.Add("TRUE");
                        }
                        else
                        {
                            paramValue.Add("FALSE");
                        }
                        paramField.Add(Enums.SERVERSETTINGS.TAGPARAM.ToString());
                        paramValue.Add(DBNull.Value);
                        DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", paramField, paramValue);


                        paramField.Clear();
                        paramValue.Clear();

                        paramField.Add(Enums.SERVERSETTINGS.TAGNAME.ToString());
                        paramValue.Add("2FA_MOBILE");

                        paramField.Add(Enums.SERVERSETTINGS.TAGVAL.ToString());
                        if (this.chkApp.Checked == true)
                        {
                            paramValue.Add("TRUE");
                        }
                        else
                        paramValue.Add("FALSE");

                        paramField.Add(Enums.SERVERSETTINGS.TAGPARAM.ToString());
                        paramValue.Add(DBNull.Value);
                        DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", paramField, paramValue);

                        
                        paramField.Clear();
                        paramValue.Clear();

                        paramField.Add(Enums.SERVERSETTINGS.TAGNAME.ToString());
                        paramValue.Add("2FA_EMAIL");

                        paramField.Add(Enums.SERVERSETTINGS.TAGVAL.ToString());
                        if (this.chkEmail.Checked == true)
                        {
                            paramValue.Add("TRUE");
                        }
                        else
                            paramValue.Add("FALSE");

                        paramField.Add(Enums.SERVERSETTINGS.TAGPARAM.ToString());
                        paramValue.Add(DBNull.Value);
                        DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", paramField, paramValue);


                        paramField.Clear();
                        paramValue.Clear();

                        paramField.Add(Enums.SERVERSETTINGS.TAGNAME.ToString());
                        paramValue.Add("2FA_REMEMBER");

                        paramField.Add(Enums.SERVERSETTINGS.TAGVAL.ToString());
                        // With remember unticked, TAGVAL is written as DBNull. LoginAttempts later
                        // reads that back as an empty string and leaves chkRemem unticked.
                        if (this.chkRemem.Checked == true)
                        {
                            paramValue.Add(this.spnRemem.Value);
                        }
                        else
                            paramValue.Add(DBNull.Value);
                        paramField.Add(Enums.SERVERSETTINGS.TAGPARAM.ToString());
                        paramValue.Add(DBNull.Value);
                        DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", paramField, paramValue);

                        // Client enabling follows the saved values: chkRemem is usable only while
                        // a method is on, and spnRemem only when chkRemem is also ticked.
                        if (this.chkApp.Checked == true || this.chkEmail.Checked == true)
                        {
                            this.chkRemem.ClientEnabled = true;
                            if (this.chkRemem.Checked == true)
                            {
                                this.spnRemem.ClientEnabled = true;
                            }
                            else
                            {
                                this.spnRemem.ClientEnabled = false;
                            }
                        }
                        else
                        {
                            this.chkRemem.ClientEnabled = false;
                            this.spnRemem.ClientEnabled = false;

                        }
                        upPanelLoginAttempts.Update();
                        Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A466"));//2FA settings saved successfully.

                        DB.closeConnection();
                        DB.Dispose();
                        Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A466"));//2FA settings saved successfully.
                    }
                    else if (Request[postEventArgumentID].Contains("RESETUSERTWOFA"))
                    {
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        DB.OpenConnection();
                        // With no user chosen, the value converts to an empty string. Clearing
                        // TWOFACODE removes the user from FillcmbUser's list, which shows only
                        // users with a code, so the combo is rebound straight after.
                        string sql = "UPDATE USERMASTER SET TWOFACODE=NULL WHERE USERID='" + Convert.ToString(this.cmbUser.Value).Replace("'", "''") + "'";
                        DB.cmdExecuteNonQuery(sql);
                        DB.closeConnection();
                        DB.Dispose();
                        FillcmbUser();
                        upPanelLoginAttempts.Update();
                    }

                    //insert data to SERVERSETTINGS table-->LOGINATTEMPTS screen
                    else if (Request[postEventArgumentID].Contains("LOGINATTEMPTS"))
                    {
                        DataTable dt = new DataTable();
                        try
                        {
                            DB = new clsSQLDBOperation(Common.GetConnStr());
                            System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                            System.Collections.ArrayList paramValue = new System.Collections.ArrayList();

                            paramField.Add(Enums.SERVERSETTINGS.TAGNAME.ToString());
                            paramValue.Add("LOGINATTEMPTSCOUNT");

                            paramField.Add(Enums.SERVERSETTINGS.TAGVAL.ToString());
                            // TAGVAL gets the attempt count as typed, and TAGPARAM gets the
                            // checkbox state as 'True' or 'False'. LoginAttempts turns that text
                            // back into the check state with Convert.ToBoolean.
                            paramValue.Add(txtLoginAttempts.Text);
                            paramField.Add(Enums.SERVERSETTINGS.TAGPARAM.ToString());
                            paramValue.Add(chkLoginAttempts.Checked.ToString());
                            DB.OpenConnection();
                            DB.storeProcedureNonQuery("UPDATESERVERSETTINGS", paramField, paramValue);
                            Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A466"));//settings saved successfully.

                            DB.closeConnection();
                        }

                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }

                    }
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
            finally
            {
                // Runs on every request, including the early returns above, so the client's
                // process window is always told to hide.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow()", true);
            }
        }
        #endregion

        #region Page Event
        /// <summary>
        /// function to calculate number of user exist
        /// </summary>
        public int noUserCreated()
        {
            // Counts USERMASTER rows with DELFLAG '1' and READONLYUSER 'False'. When
            // INFORMATION_SCHEMA shows a USERTYPE column, only USERTYPE 0 rows count. Any
            // exception is swallowed, and the value held at that point is returned, 0 if the count
            // never ran.
            DB = new clsSQLDBOperation(Common.GetConnStr());
            int noUser = 0;
            try
            {
                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", false)) == 0)
                {
                    noUser = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", false));
                }
                else
                {
                    noUser = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False' AND USERTYPE = 0", false));
                }
                DB.closeConnection();
                DB.Dispose();
            }
            catch (Exception)
            {
            }
            return noUser;
        }

        /// <summary>
        /// function to calculate number of external user exist
        /// </summary>
        public int noExternalUserCreated()
        {
            // Counts EXTERNALUSER rows with DELFLAG '1', the number EXTVALIDATION compares with
            // str_NoOfExtUsers. There is no catch here, so a failure reaches the caller's handler.
            DB = new clsSQLDBOperation(Common.GetConnStr());
            int noExtUser = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM EXTERNALUSER WHERE DELFLAG='1'", false));

            DB.closeConnection();
            DB.Dispose();

            return noExtUser;
        }
        #endregion

        #region  User Type - External -  Validation and Fill Grid
        private void FillExtUser()
        {
            // Loads external users ordered by name, turns off sorting and focuses the first row.
            // The table goes to ViewState EXTUSER for gvExtUser_DataBinding, and the label shows
            // the row count.
            this.DB = new clsSQLDBOperation(Common.GetConnStr());
            this.gvExtUser.SettingsBehavior.AllowSort = false;
            this.gvExtUser.SettingsBehavior.AllowSelectByRowClick = true;
            this.gvExtUser.SettingsBehavior.AllowFocusedRow = true;
            DataTable dt = new DataTable();
            dt = this.DB.cmdDataTable(@"SELECT USERID, USERNAME, FULLNAME, EMAIL FROM EXTERNALUSER WHERE DELFLAG='1' ORDER BY USERNAME");

            DB.closeConnection();

            this.gvExtUser.DataSource = dt;
            this.gvExtUser.DataBind();

            // USERID is hidden but stays in the data, so GetRowValues can still read it in the
            // delete branch.
            this.gvExtUser.Columns["USERID"].Visible = false;
            this.gvExtUser.Columns["USERNAME"].Caption = Resources.Resource.col_UserID;
            this.gvExtUser.Columns["FULLNAME"].Caption = Resources.Resource.col_FName;
            this.gvExtUser.Columns["EMAIL"].Caption = Resources.Resource.col_Email;
            this.gvExtUser.Columns["USERID"].Width = 80;
            this.gvExtUser.SettingsBehavior.AllowFocusedRow = true;
            gvExtUser.FocusedRowIndex = 0;

            this.DB.Dispose();
            this.ViewState["EXTUSER"] = dt;
            this.lblExtUserCntAns.Text = gvExtUser.VisibleRowCount.ToString();
        }
        #endregion

        /// <summary>
        /// Fill all users in the GridView
        /// </summary>
        /// <param name="UserType">Normal User or Concurrent User (UsersGroups.USERTYPE enum)</param>
        private void FillUsers(string UserType)
        {
            try
            {
                // Rebuilds dsUsers on every call. A new DataSet gets USER and ADUSERS tables, USER
                // is filled with display text for the flag columns, a GROUPS column is added, and
                // then only one user type is kept.
                dsUsers = new DataSet();
                dsUsers.Tables.Clear();

                this.DB = new clsSQLDBOperation(Common.GetConnStr());

                if (dsUsers.Tables.Count == 0)
                {
                    dsUsers.Tables.Add("USER");
                    dsUsers.Tables.Add("ADUSERS");
                }

                // Group names per user come from USERGROUP joined to GROUPMASTER, leaving out
                // group GR0000, so that group never appears in the GROUPS text.
                DataSet dsUserGroup = this.DB.cmdDataset("SELECT U.GROUPID,U.USERID,G.GROUPNAME FROM USERGROUP U, GROUPMASTER G WHERE U.GROUPID=G.GROUPID AND G.GROUPID <> 'GR0000'");

                // The CASE expressions turn the flags into localized Yes/No text from the
                // resources, and AUTHENTICATION 0 or 1 into 'Melranex' or 'Active Dir'. Any other
                // AUTHENTICATION value becomes NULL, and the grid filters later hide those rows.
                this.DB.cmdDataset("SELECT USERID,USERNAME,FULLNAME,EMAIL,CAST(USERTYPE AS INT) AS USERTYPE, CASE AUTHENTICATION WHEN 0 THEN 'Melranex' WHEN 1 THEN 'Active Dir' END AUTHENTICATION, CASE ACTIVE WHEN 1 THEN '" + Resources.Resource.App_Yes + "' WHEN 0 THEN '" + Resources.Resource.App_No + "' END ACTIVE,  CASE READONLYUSER WHEN 1 THEN '" + Resources.Resource.App_Yes + "' WHEN 0 THEN '" + Resources.Resource.App_No + "' END READONLYUSER,  CASE ALLOWWEBACCESS WHEN 1 THEN '" + Resources.Resource.App_Yes + "' WHEN 0 THEN '" + Resources.Resource.App_No + "' END ALLOWWEBACCESS FROM USERMASTER WHERE DELFLAG='1'  ORDER BY USERNAME", ref dsUsers, "USER");

                dsUsers.Tables["USER"].Columns.Add("GROUPS", typeof(string));
                for (int i = 0; i <= dsUsers.Tables["USER"].Rows.Count - 1; i++)
                {
                    // Select picks the group rows for this user's id. For groups A and B the loop
                    // builds 'A, B, ', and Substring drops the last two characters to give 'A, B'.
                    // With no groups the text stays empty and GROUPS remains DBNull.
                    DataRow[] row = dsUserGroup.Tables[0].Select("USERID='" + dsUsers.Tables["USER"].Rows[i]["USERID"].ToString() + "'");

                    string groups = "";
                    for (int j = 0; j <= row.Length - 1; j++)
                    {
                        groups = groups + row[j]["GROUPNAME"].ToString() + ", ";
                    }

                    if (groups.Length > 2)
                        dsUsers.Tables["USER"].Rows[i]["GROUPS"] = groups.Substring(0, groups.Length - 2);
                }
                // The query already casts USERTYPE to INT, so the column holds Int32 values that
                // Field<Int32> below can read.
                dsUsers.Tables["USER"].Columns["USERTYPE"].DataType = typeof(Int32);

                // Rows of the other kind are deleted: NormalUser removes USERTYPE 1 rows, and any
                // other text removes USERTYPE 0 rows. Tables["User"] finds the USER table because
                // the lookup ignores case when only one name matches.
                if (UserType == USERTYPE.NormalUser.ToString())
                {
                    dsUsers.Tables["User"].AsEnumerable().Where(r => r.Field<Int32>("USERTYPE") == 1).ToList().ForEach(row => row.Delete());
                }
                else
                {
                    dsUsers.Tables["User"].AsEnumerable().Where(r => r.Field<Int32>("USERTYPE") == 0).ToList().ForEach(row => row.Delete());
                }

                // AcceptChanges commits the deletions, so the removed rows leave the table before
                // it is stored or bound.
                dsUsers.Tables["USER"].AcceptChanges();

                // GetAllUsers reads dsUser back from ViewState, so the ViewState write must come
                // before the call.
                if (UserType == USERTYPE.NormalUser.ToString())
                {
                    this.ViewState["dsUser"] = dsUsers;
                    this.GetAllUsers();
                }
                else if (UserType == USERTYPE.ConcurrentUser.ToString())
                {
                    // The concurrent rows are shown through a USERTYPE = '1' view. The table is
                    // also stored as ConUsers for gvConUsers_DataBinding, and the label counts the
                    // visible rows.
                    this.dsUsers.Tables["USER"].DefaultView.RowFilter = "USERTYPE = '1'";
                    this.gvConUsers.DataSource = this.dsUsers.Tables["USER"].DefaultView;
                    this.gvConUsers.DataBind();
                    this.gvConUsers.Columns["USERID"].VisibleIndex = 9;
                    this.gvConUsers.Columns["USERTYPE"].VisibleIndex = -1;
                    this.gvConUsers.Columns["USERNAME"].Caption = Resources.Resource.col_UserID;
                    this.gvConUsers.Columns["FULLNAME"].Caption = Resources.Resource.col_FName;
                    this.gvConUsers.Columns["EMAIL"].Caption = Resources.Resource.col_Email;
                    this.gvConUsers.Columns["AUTHENTICATION"].Caption = Resources.Resource.col_Auth;
                    this.gvConUsers.Columns["GROUPS"].Caption = Resources.Resource.col_Groups;
                    this.gvConUsers.Columns["ACTIVE"].Caption = Resources.Resource.col_Active;
                    this.gvConUsers.Columns["READONLYUSER"].Caption = Resources.Resource.col_ReadOnly;
                    this.gvConUsers.Columns["USERID"].Caption = Resources.Resource.cap_userid;
                    this.gvConUsers.Columns["ALLOWWEBACCESS"].Caption = "Web Access";
                    this.gvConUsers.Columns["AUTHENTICATION"].VisibleIndex = 4;
                    this.gvConUsers.Columns["GROUPS"].VisibleIndex = 5;
                    this.gvConUsers.Columns["ACTIVE"].VisibleIndex = 6;
                    this.gvConUsers.Columns["READONLYUSER"].VisibleIndex = 7;
                    this.ViewState["ConUsers"] = this.dsUsers.Tables["USER"];
                    this.lblConcUserCntAns.Text = gvConUsers.VisibleRowCount.ToString();
                    
                }
                // Focus reset and the dsUser write happen on every call, so dsUser in ViewState
                // always holds the type loaded last.
                gvConUsers.FocusedRowIndex = 0;
                this.ViewState["dsUser"] = dsUsers;
                this.DB.Dispose();
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        //Fill Normal Users Grid View
        private void GetAllUsers()
        {
            try
            {
                // Binds gvAllUsers from the dsUser set in ViewState, which FillUsers must have
                // stored first, keeping only rows with a known AUTHENTICATION text. The USER table
                // is saved as GVALLUSERSDATA, which FillReplaceUserDropDown reads, so that call
                // comes last.
                dsUsers = new DataSet();
                dsUsers = (DataSet)this.ViewState["dsUser"];

                this.dsUsers.Tables["USER"].DefaultView.RowFilter = "AUTHENTICATION = 'Melranex' OR AUTHENTICATION = 'Active Dir'";
                dsUsers.AcceptChanges();
                this.gvAllUsers.DataSource = dsUsers.Tables["USER"].DefaultView;
                this.gvAllUsers.DataBind();
                // Columns are looked up by field name after binding. USERID moves to the end,
                // USERTYPE is hidden, and the other columns get resource captions and a fixed
                // order.
                this.gvAllUsers.Columns["USERID"].VisibleIndex = 9;
                this.gvAllUsers.Columns["USERTYPE"].VisibleIndex = -1;
                this.gvAllUsers.Columns["AUTHENTICATION"].Caption = Resources.Resource.col_Auth;
                this.gvAllUsers.Columns["USERNAME"].Caption = Resources.Resource.col_UserID;
                this.gvAllUsers.Columns["FULLNAME"].Caption = Resources.Resource.col_FName;
                this.gvAllUsers.Columns["EMAIL"].Caption = Resources.Resource.col_Email;
                this.gvAllUsers.Columns["GROUPS"].Caption = Resources.Resource.col_Groups;
                this.gvAllUsers.Columns["ACTIVE"].Caption = Resources.Resource.col_Active;
                this.gvAllUsers.Columns["READONLYUSER"].Caption = Resources.Resource.col_ReadOnly;
                this.gvAllUsers.Columns["USERID"].Caption = Resources.Resource.cap_userid;
                this.gvAllUsers.Columns["ALLOWWEBACCESS"].Caption = "Web Access";
                this.gvAllUsers.Columns["AUTHENTICATION"].VisibleIndex = 4;
                this.gvAllUsers.Columns["GROUPS"].VisibleIndex = 5;
                this.gvAllUsers.Columns["ACTIVE"].VisibleIndex = 6;
                this.gvAllUsers.Columns["READONLYUSER"].VisibleIndex = 7;
                this.ViewState["dsUser"] = dsUsers;
                this.ViewState["GVALLUSERSDATA"] = dsUsers.Tables["USER"];
                this.lblNormalUserCntAns.Text = gvAllUsers.VisibleRowCount.ToString();
                this.FillReplaceUserDropDown();
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        /// <summary>
        ///  A Function to get Connected User list
        /// </summary>
        private void ConnectedUser()
        {
            try
            {
                DataSet dsRefresh = new DataSet();
                // Sessions come from the CONNECTEDUSERS command. The table is stored under
                // CONNETECTEDUSER, the key gvConnectedUser_DataBinding reads, so both spellings
                // must stay identical. The delete button is enabled only when rows exist.
                dsRefresh = (DataSet)this.ViewState["dsConnUser"];
                this.DB = new clsSQLDBOperation(Common.GetConnStr());
                dsRefresh = this.DB.cmdDataset("CONNECTEDUSERS");
                this.DB.closeConnection();
                this.DB.Dispose();
                this.gvConnectedUser.DataSource = dsRefresh.Tables["Table"];
                this.gvConnectedUser.DataBind();
                this.gvConnectedUser.Columns["USERNAME"].Caption = Resources.Resource.ConUser_Name;
                this.gvConnectedUser.Columns["COMPUTERNAME"].Caption = Resources.Resource.ConComp_Name;
                this.gvConnectedUser.Columns["IPADDRESS"].Caption = Resources.Resource.ConIPAdd;
                this.gvConnectedUser.Columns["LOGINTIME"].Caption = Resources.Resource.ConTime;
                this.gvConnectedUser.Columns["USERTYPEENUM"].Caption = Resources.Resource.UserType;
                this.gvConnectedUser.Columns["USERID"].VisibleIndex = -1;
                this.gvConnectedUser.Columns["FULLNAME"].Caption = Resources.Resource.ConUser_FullName;
                ((GridViewDataDateColumn)this.gvConnectedUser.Columns["LOGINTIME"]).PropertiesDateEdit.DisplayFormatString = "g";

                if (this.gvConnectedUser.VisibleRowCount > 0)
                {
                    this.btnDeleteConUser.Enabled = true;
                }
                else
                {
                    this.btnDeleteConUser.Enabled = false;
                }
                this.ViewState["CONNETECTEDUSER"] = dsRefresh.Tables["Table"];
                this.lblConnectedUserCntAns.Text = gvConnectedUser.VisibleRowCount.ToString();

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }

        }
        /// <summary>
        /// A function to fill data to Connection log 
        /// </summary>
        private void Connectionlog()
        {
            try
            {
                // GETUSERLOGMASTER takes no parameters. The result is kept in ViewState GridData
                // for gvConnectionLog_DataBinding, and the panel is updated so the partial
                // postback redraws it.
                DataTable result = new DataTable();
                System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                DB = new clsSQLDBOperation(Common.GetConnStr());
                result = DB.storeProcedureDataTable("GETUSERLOGMASTER", paramField, paramValue);
                DB.closeConnection();
                DB.Dispose();

                this.gvConnectionLog.DataSource = result;
                this.ViewState["GridData"] = this.gvConnectionLog.DataSource;
                this.gvConnectionLog.DataBind();
                gvConnectionLog.Columns["USERNAME"].Caption = Resources.Resource.UserLog_UserName;
                gvConnectionLog.Columns["HOSTNAME"].Caption = Resources.Resource.UsrLog_HostName;
                gvConnectionLog.Columns["IPADDRESS"].Caption = Resources.Resource.ConIPAdd;
                gvConnectionLog.Columns["TIME"].Caption = Resources.Resource.UserLog_Time;
                gvConnectionLog.Columns["RESULT"].Caption = Resources.Resource.UserLog_Result;
                gvConnectionLog.Columns["USERTYPE"].Caption = Resources.Resource.UserType;
                gvConnectionLog.Columns["FULLNAME"].Caption = Resources.Resource.ConUser_FullName;
                ((GridViewDataDateColumn)this.gvConnectionLog.Columns["TIME"]).PropertiesDateEdit.DisplayFormatString = "g";
                this.UPConnectionLog.Update();
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        private void LoginAttempts()
        {
            try
            {
                this.DB = new clsSQLDBOperation(Common.GetConnStr());

                System.Data.DataTable LBAttempts = new DataTable();
                // LOGINATTEMPTSCOUNT keeps the count in TAGVAL and the on/off state in TAGPARAM,
                // and the count box is client-enabled only while the check is on. With no row,
                // both controls keep their markup state.
                LBAttempts = this.DB.cmdDataTable("SELECT TAGVAL, TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'");

                if (LBAttempts.Rows.Count > 0)
                {
                    this.txtLoginAttempts.Text = Convert.ToString(LBAttempts.Rows[0]["TAGVAL"]);
                    this.chkLoginAttempts.Checked = Convert.ToBoolean(LBAttempts.Rows[0]["TAGPARAM"]);
                    if (this.chkLoginAttempts.Checked)
                    {
                        this.txtLoginAttempts.ClientEnabled = true;
                    }
                    else
                    {
                        this.txtLoginAttempts.ClientEnabled = false;
                    }
                }

                // ORDER BY TAGNAME fixes the row order as 2FA_EMAIL, 2FA_ENABLE, 2FA_MOBILE,
                // 2FA_REMEMBER, so rows 0, 2 and 3 feed chkEmail, chkApp and the remember
                // settings. All four tags must exist; with fewer rows the index throws and the
                // catch reports it.
                System.Data.DataTable TwoFAsettings = this.DB.cmdDataTable("SELECT TAGVAL , TAGNAME FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE' OR TAGNAME= '2FA_EMAIL' OR TAGNAME='2FA_MOBILE' OR TAGNAME='2FA_REMEMBER' ORDER BY TAGNAME");
                this.DB.closeConnection();
                this.DB.Dispose();

                if (TwoFAsettings.Rows.Count > 0)
                {
                    if (TwoFAsettings.Rows[0]["TAGVAL"].ToString() == "TRUE")
                    {
                        this.chkEmail.Checked = true;
                    }
                    else
                    {
                        this.chkEmail.Checked = false;
                    }
                    if (TwoFAsettings.Rows[2]["TAGVAL"].ToString() == "TRUE")
                    {
                        this.chkApp.Checked = true;
                    }
                    else
                    {
                        this.chkApp.Checked = false;
                    }
                    // With both methods off, the remember controls are disabled and the spin box
                    // is set to 180. The stored remember value checked next can still tick
                    // chkRemem and enable spnRemem.
                    if (this.chkEmail.Checked == false && this.chkApp.Checked == false)
                    {
                        this.chkRemem.ClientEnabled = false;
                        this.spnRemem.ClientEnabled = false;
                        this.spnRemem.Value = 180;
                    }
                    if (TwoFAsettings.Rows[3]["TAGVAL"].ToString() != "")
                    {
                        this.chkRemem.Checked = true;
                        // Convert.ToInt16 reads the stored text; non-numeric text or values
                        // outside Int16 throw into the catch.
                        this.spnRemem.Value = Convert.ToInt16(TwoFAsettings.Rows[3]["TAGVAL"].ToString());
                        this.spnRemem.ClientEnabled = true;
                    }
                    else
                    {
                        this.chkRemem.Checked = false;
                    }
                }
                // The reset list and the panel update run only if nothing above threw.
                FillcmbUser();
                upPanelLoginAttempts.Update();

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        private void FillcmbUser()
        {
            this.DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            // Lists only users with a TWOFACODE and DELFLAG '1', showing trimmed names with USERID
            // as the value. Value is cleared so no user is preselected for RESETUSERTWOFA.
            DataTable dt = DB.cmdDataTable("SELECT USERID,  RTRIM(LTRIM(USERNAME)) AS USERNAME FROM USERMASTER WHERE TWOFACODE IS NOT NULL AND DELFLAG='1' ORDER BY USERNAME");
            cmbUser.DataSource = dt;
            cmbUser.ValueField = "USERID";
            cmbUser.TextField = "USERNAME";
            cmbUser.DataBind();
            cmbUser.Value = null;
            DB.closeConnection();
            DB.Dispose();
        }
        #region Export Menu

        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                // The help item exports nothing. lstUG's value picks a grid by its ID string, and
                // Users and ConUsers choose by the active sub-tab, index 0 meaning the first grid.
                // A value matching no case leaves the exporter's GridViewID unchanged, and a null
                // value throws into the catch.
                if (e.Item.Name.ToString() == "TIHelpMain")
                    return;
                //First write all the contents of your report
                switch (this.lstUG.Value.ToString())
                {
                    case "Users":
                        if (pageUsers.ActiveTabIndex == 0)
                        {
                            this.exporter.GridViewID = "gvAllUsers";
                            this.exporter.FileName = "Users";
                        }
                        else
                        {
                            this.exporter.GridViewID = "gvADUsers";
                            this.exporter.FileName = "ADUsers";
                        }
                        break;

                    case "Groups":
                        this.exporter.GridViewID = "gvGroups";
                        this.exporter.FileName = this.lstUG.Value.ToString();
                        break;

                    case "ExtUsers":
                        this.exporter.GridViewID = "gvExtUser";
                        this.exporter.FileName = this.lstUG.Value.ToString();
                        break;

                    case "ConUsers":
                        if (pageConUsers.ActiveTabIndex == 0)
                        {
                            this.exporter.GridViewID = "gvConUsers";
                            this.exporter.FileName = "ConUsers";
                        }
                        else
                        {
                            this.exporter.GridViewID = "gvConADUsers";
                            this.exporter.FileName = "ConADUsers";
                        }
                        break;

                    case "Connected User":
                        this.exporter.GridViewID = "gvConnectedUser";
                        this.exporter.FileName = this.lstUG.Value.ToString();
                        break;

                    case "Connection Log":
                        this.exporter.GridViewID = "gvConnectionLog";
                        this.exporter.FileName = this.lstUG.Value.ToString();
                        break;
                }
                // Every export is landscape on Letter paper. The item name then chooses PDF, XLS,
                // XLSX, RTF or CSV, each written straight to the response.
                this.exporter.Landscape = true;
                this.exporter.PaperKind = PaperKind.Letter;
                //Then assign it to the Response and call the WriteXlsxToResponse method
                switch (e.Item.Name.ToString())
                {
                    case "TIPDF":
                        this.exporter.WritePdfToResponse();
                        break;

                    case "TIXLS":
                        this.exporter.WriteXlsToResponse();
                        break;

                    case "TIXLSX":
                        this.exporter.WriteXlsxToResponse();
                        break;

                    case "TIRTF":
                        this.exporter.WriteRtfToResponse();
                        break;

                    case "TICSV":
                        this.exporter.WriteCsvToResponse();
                        break;
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        #endregion

        /// <summary>
        /// Function to delete users and Groups
        /// </summary>
        protected void btnDelete_Click(int index, int value, string trasferOwnershipId = "")
        {
            // Deletes a normal user (value 1) or a concurrent user (value 3) at a visible row
            // index, but only when a transfer id is supplied; any other value or an empty id does
            // nothing. User UR0001 and the signed-in user are refused with an alert before DELUSER
            // runs with UID and REPLACEUID.
            try
            {
                //Normal Users
                if (value == 1 && !string.IsNullOrEmpty(trasferOwnershipId))
                {
                    if (this.gvAllUsers.VisibleRowCount != 0)
                    {
                        this.DB = new clsSQLDBOperation(Common.GetConnStr());
                        this.dsUsers = (DataSet)this.ViewState["dsUser"];

                        // object.Equals compares the row's USERID with the literal, and ToString
                        // gives 'True' or 'False', so this is a plain equality test.
                        if (object.Equals(this.gvAllUsers.GetRowValues(index, new string[] { "USERID" }), "UR0001").ToString() == "True")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A771 + "\\n{0}\");", ""), true);//administrator cannot be deleted.
                            return;
                        }

                        if (object.Equals(this.gvAllUsers.GetRowValues(index, new string[] { "USERID" }), clsAppSetting.ApplicationSetting.UserID).ToString() == "True")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.Z11 + "\\n{0}\");", ""), true);//you cannot delect yourself.
                            return;
                        }

                        string delvalue = this.gvAllUsers.GetRowValues(index, new string[] { "USERID" }).ToString();

                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                        paramField.Add("UID");
                        paramValue.Add(delvalue);
                        paramField.Add("REPLACEUID");
                        paramValue.Add(trasferOwnershipId);
                        this.DB.storeProcedureNonQuery("DELUSER", paramField, paramValue);

                        // After DELUSER, the user list is read again into the USER table and the
                        // deleted id is removed locally as well. The set goes back to ViewState,
                        // and FillUsers finally rebuilds it for NormalUser.
                        DB.cmdDataset("SELECT USERID,USERNAME,FULLNAME,EMAIL,CAST(USERTYPE AS INT) AS USERTYPE, CASE AUTHENTICATION WHEN 0 THEN 'Melranex' WHEN 1 THEN 'Active Dir' END AUTHENTICATION, CASE ACTIVE WHEN 1 THEN '" + Resources.Resource.App_Yes + "' WHEN 0 THEN '" + Resources.Resource.App_No + "' END ACTIVE,  CASE READONLYUSER WHEN 1 THEN '" + Resources.Resource.App_Yes + "' WHEN 0 THEN '" + Resources.Resource.App_No + "' END READONLYUSER FROM USERMASTER WHERE DELFLAG='1'  ORDER BY USERNAME", ref this.dsUsers, "USER");
                        DB.closeConnection();

                        // Select matches the id in a filter literal. At most the first match is
                        // deleted, and AcceptChanges removes it from the set before it returns to
                        // ViewState.
                        DataRow[] DR = this.dsUsers.Tables["USER"].Select("USERID='" + delvalue + "'");
                        if (DR.Length > 0)
                            DR[0].Delete();
                        this.dsUsers.AcceptChanges();

                        ViewState["dsUser"] = this.dsUsers;
                        this.gvAllUsers.DataSource = this.dsUsers.Tables[0];
                        this.gvAllUsers.DataBind();

                        this.DB.Dispose();

                        this.UserType = USERTYPE.NormalUser.ToString();
                        this.FillUsers(this.UserType);
                    }
                }
                else if (value == 3 && !string.IsNullOrEmpty(trasferOwnershipId))
                {
                    //Concurrent Users
                    if (this.gvConUsers.VisibleRowCount != 0)
                    {
                        // The concurrent path neither rereads the database nor calls FillUsers. It
                        // removes the row from the ViewState copy and rebinds gvConUsers with the
                        // whole table. The DELETE## caller reloads afterwards with the
                        // ConcurrentUser type set here.
                        this.dsUsers = (DataSet)this.ViewState["dsUser"];
                        this.DB = new clsSQLDBOperation(Common.GetConnStr());

                        if (object.Equals(this.gvConUsers.GetRowValues(index, new string[] { "USERID" }), "UR0001").ToString() == "True")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A771 + "\\n{0}\");", ""), true);//administrator cannot be deleted.
                            return;
                        }

                        if (object.Equals(this.gvConUsers.GetRowValues(index, new string[] { "USERID" }), clsAppSetting.ApplicationSetting.UserID).ToString() == "True")
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.Z11 + "\\n{0}\");", ""), true);//you cannot delect yourself.
                            return;
                        }

                        string delvalue = this.gvConUsers.GetRowValues(index, new string[] { "USERID" }).ToString();
                        //concurrent user
                        System.Collections.ArrayList paramField = new System.Collections.ArrayList();
                        System.Collections.ArrayList paramValue = new System.Collections.ArrayList();
                        paramField.Add("UID");
                        paramValue.Add(delvalue);
                        paramField.Add("REPLACEUID");
                        paramValue.Add(trasferOwnershipId);

                        DB.storeProcedureNonQuery("DELUSER", paramField, paramValue);

                        DataRow[] DR = this.dsUsers.Tables["USER"].Select("USERID='" + delvalue + "'");
                        if (DR.Length > 0)
                            DR[0].Delete();
                        this.dsUsers.AcceptChanges();

                        ViewState["dsUser"] = this.dsUsers;
                        this.gvConUsers.DataSource = this.dsUsers.Tables[0];
                        this.gvConUsers.DataBind();

                        this.DB.Dispose();
                        this.UserType = USERTYPE.ConcurrentUser.ToString();
                        this.ViewState["ConUsers"] = dsUsers.Tables["USER"];
                    }
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        protected void UpdateTab_Unload(object sender, EventArgs e)
        {
            // Passes the unloading UpdatePanel and this page to Common.RegisterUpdatePanel.
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        protected void gvAllUsers_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                // Only data rows are checked, and the UR0001 row is drawn bold. A null USERID
                // makes ToString throw, and the catch reports that.
                if (e.RowType == GridViewRowType.Data)
                {
                    //Row value equal to Administrator
                    if (e.GetValue("USERID").ToString() == "UR0001")
                    {
                        e.Row.Font.Bold = true;
                    }
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        /// <summary>
        /// Parses the comma-separated reply of clsSocket.GETALLUSERCOUNT. Field 1 is a boolean
        /// stored inverted as dv_blnTrail, fields 2 to 7 fill the user and key counts, and field 0
        /// is not read. The concurrent count comes separately from USERKEYCOUNTINFO.
        /// </summary>
        public void ALLCOUNT()
        {
            try
            {
                string[] stArr = clsSocket.GETALLUSERCOUNT().Split(',');
                if (stArr.Length < 8)
                    return;   // the licence server gave no counts: none are allowed (the counts stay 0)
                // For a reply 'x,True,5,2,3,1,0,0', dv_blnTrail ends false, with str_NoOfUsers 5,
                // str_NoOfReadOnlyuser 2, str_NoOfExtUsers 3, KeyCount 1, RKeyCount 0 and
                // EKeyCount 0. Convert.ToBoolean accepts only 'True' or 'False' text, ignoring
                // case, and throws on anything else.
                dv_blnTrail = Convert.ToBoolean(stArr[1]);

                // This variable is used to restrict the login
                this.dv_blnTrail = !this.dv_blnTrail;

                str_NoOfUsers = Convert.ToInt32(stArr[2]);
                str_NoOfReadOnlyuser = Convert.ToInt32(stArr[3]);
                str_NoOfExtUsers = Convert.ToInt32(stArr[4]);
                KeyCount = Convert.ToInt32(stArr[5]);
                RKeyCount = Convert.ToInt32(stArr[6]);
                EKeyCount = Convert.ToInt32(stArr[7]);

                str_NoOfConUsers = clsSocket.USERKEYCOUNTINFO();

                // Outside trial mode the key fields clear counts: KeyCount 0 clears str_NoOfUsers,
                // RKeyCount 1 clears read-only users and EKeyCount 1 clears external users. In the
                // example above nothing is cleared, since KeyCount is 1 and the other two are 0.
                if (KeyCount == 0 && dv_blnTrail == false)
                {
                    str_NoOfUsers = 0;
                }

                if (RKeyCount == 1 && dv_blnTrail == false)
                {
                    str_NoOfReadOnlyuser = 0;
                }

                if (EKeyCount == 1 && dv_blnTrail == false)
                {
                    str_NoOfExtUsers = 0;
                }
            }
            catch (Exception Exp)
            {
                // An exception part way through leaves the fields parsed so far set and the rest
                // at their earlier values.
                Common.Error_Display(Exp);
            }
        }

        protected void gvConnectionLog_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // Whenever the grid binds, its source becomes the stored log table, so later
                // postbacks that page, sort or rebind show it without a new query. Nothing changes
                // while GridData is unset.
                ASPxGridView Grid = (ASPxGridView)sender;
                if (this.ViewState["GridData"] != null)
                {
                    Grid.DataSource = this.ViewState["GridData"];
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        protected void gvAllUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Applies the known-authentication filter again to the stored table's DefaultView
                // before giving it to the grid, matching what GetAllUsers bound.
                if (this.ViewState["GVALLUSERSDATA"] != null)
                {
                    ((DataTable)this.ViewState["GVALLUSERSDATA"]).DefaultView.RowFilter = "AUTHENTICATION = 'Melranex' OR AUTHENTICATION = 'Active Dir'";
                    Grid.DataSource = ((DataTable)this.ViewState["GVALLUSERSDATA"]).DefaultView;
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        private void FillReplaceUserDropDown()
        {
            if (this.ViewState["GVALLUSERSDATA"] == null) { return; }
            // Copy gives the dropdown its own table and view, so its filter leaves the DefaultView
            // used by gvAllUsers alone. USERNAME is shown and USERID is the value.
            DataTable users = ((DataTable)this.ViewState["GVALLUSERSDATA"]).Copy();
            users.DefaultView.RowFilter = "AUTHENTICATION='Melranex' OR AUTHENTICATION='Active Dir'";
            this.cmbUsers.DataSource = users.DefaultView;
            this.cmbUsers.TextField = "USERNAME";
            this.cmbUsers.ValueField = "USERID";
            this.cmbUsers.DataBind();
        }
        protected void gvADUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores GVADUSERSDATA, the full normal-user table, filtered to directory users
                // as in the TabADUsers branch.
                if (this.ViewState["GVADUSERSDATA"] != null)
                {
                    ((DataTable)this.ViewState["GVADUSERSDATA"]).DefaultView.RowFilter = "AUTHENTICATION = 'Active Dir'";
                    Grid.DataSource = ((DataTable)this.ViewState["GVADUSERSDATA"]).DefaultView;
                }

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        protected void gvGroups_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores the group table saved by the group branches of Page_Load.
                if (this.ViewState["GROUPS"] != null)
                {
                    Grid.DataSource = this.ViewState["GROUPS"];
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        protected void gvExtUser_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores the external user table saved by FillExtUser.
                if (this.ViewState["EXTUSER"] != null)
                {
                    Grid.DataSource = this.ViewState["EXTUSER"];
                }
            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }

        }

        protected void gvConUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores ConUsers, written by FillUsers and btnDelete_Click, with the same
                // USERTYPE = '1' filter.
                if (this.ViewState["ConUsers"] != null)
                {
                    ((DataTable)this.ViewState["ConUsers"]).DefaultView.RowFilter = "USERTYPE = '1'";
                    Grid.DataSource = ((DataTable)this.ViewState["ConUsers"]).DefaultView;
                }

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        protected void gvConADUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores ConADUsers with the combined concurrent and directory filter used by
                // the TabConADUsers branch.
                if (this.ViewState["ConADUsers"] != null)
                {
                    ((DataTable)this.ViewState["ConADUsers"]).DefaultView.RowFilter = "USERTYPE = '1' AND AUTHENTICATION = 'Active Dir'";
                    Grid.DataSource = ((DataTable)this.ViewState["ConADUsers"]).DefaultView;
                }

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }
        protected void gvConnectedUser_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView Grid = (ASPxGridView)sender;
                // Restores the session table saved by ConnectedUser.
                if (this.ViewState["CONNETECTEDUSER"] != null)
                {
                    Grid.DataSource = this.ViewState["CONNETECTEDUSER"];
                }

            }
            catch (Exception Exp)
            {
                Common.Error_Display(Exp);
            }
        }

        #endregion

        #region Grid HTML ROW
        protected void gvConnectionLog_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            // Header and other non-data rows are skipped. Log rows whose RESULT text is exactly
            // 'Failed' get red text, while a null RESULT becomes an empty string and leaves the
            // row unchanged.
            if (e.RowType != GridViewRowType.Data) return;
            if (Convert.ToString(e.GetValue("RESULT")) == "Failed")
            {
                e.Row.ForeColor = System.Drawing.Color.Red;
            }
        }
        #endregion
    }
}
