/*
 * Lets an administrator pick Active Directory accounts, give each one groups, rights and flags,
 * and save the new ones as application users. Connection settings come from the database. Accounts
 * are read either with an LDAP filter over the whole domain or from one organizational unit
 * through a principal context, and each becomes a row of a DataTable kept in Session["dtUser"] and
 * shown in gvUsers. Rows whose account already exists as an active AD-authenticated user are
 * marked CHANGE "1" and locked. Client actions arrive as tagged strings, either as postback
 * arguments handled in Page_Load or as callback parameters handled in callbackMain_Callback. Each
 * handler edits the session table, rebinds the grid and re-locks existing rows, and SAVE checks
 * for duplicates and license limits before calling UPDATEUSER once for each newly ticked row.
 */
using System;
using System.Data;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using System.IO;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using MenuItem = DevExpress.Web.MenuItem;

namespace EvlaVia
{
    public partial class AddADUsers : System.Web.UI.Page
    {
        /// <summary>
        /// Every method that uses the database stores a new instance here instead of sharing one. A
        /// callee can therefore replace its caller's instance partway through: GetADUser creates
        /// one, then ADGETDATA overwrites it, so GetADUser's later queries run through the instance
        /// ADGETDATA created.
        /// </summary>
        DBOperation.clsSQLDBOperation DB;
        /// <summary>
        /// User kind for the current request. A UserType of NormalUser maps to NORMALUSER and
        /// ConcurrentUser maps to READERUSER; any other value leaves the default of 0. A new page
        /// object serves each request, so the handlers that need this value recompute it from the
        /// request.
        /// </summary>
        int openfor;
        /// <summary>
        /// Working list of directory accounts, mirrored in Session["dtUser"] between requests. UID
        /// is a 1-based ordinal, CHECK marks a row as selected, CHANGE is "1" for an account that
        /// already exists and "0" for a new one, GID is a comma-terminated group list, and APPRIGHT
        /// is a Y/N string indexed like the chkRights boxes.
        /// </summary>
        DataTable dtUser = new DataTable();
        /// <summary>
        /// Group rows (GROUPID, GROUPNAME, GROUPAPPRIGHT, READONLYGROUP). check_OnValueChanged
        /// reads a group's rights string from this table, so Page_Init rebuilds it from the session
        /// view on every request.
        /// </summary>
        DataTable dtGroup = new DataTable();
        /// <summary>
        /// Result of the last organizational-unit listing. It is also what GetOUUserListings
        /// returns when the listing fails.
        /// </summary>
        DataTable dtUserListing;
        /// <summary>
        /// Normal-user license limit, taken from element 2 of the comma list returned by
        /// clsSocket.GETALLUSERCOUNT in btnAdd_Click.
        /// </summary>
        int strNoOfUsers;
        /// <summary>
        /// Read-only-user license limit, taken from element 3 of the same list.
        /// </summary>
        int strNoOfUsers_ReadOnly;
        string usertype;
        /// <summary>
        /// ADEnable through ADPassword are filled by ADGETDATA from the GETADSETTINGSDATA result.
        /// ADPassword keeps its stored form and is decrypted only when the LDAP entry is built.
        /// </summary>
        bool ADEnable;
        string ADDomain;
        string ADServer;
        string ADPort;
        string ADUser;
        string ADPassword;




        /// <summary>
        /// Runs before view state and postback data are processed. It rebuilds the grid's data
        /// source and the group list from the session, so the template controls and list items
        /// exist when the postback handlers look for them.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            if (Session["dtUser"] != null)
            {
                // Only the data source is assigned here; binding happens later through the page's
                // own binds or gvUsers_DataBinding.
                gvUsers.DataSource = (DataTable)Session["dtUser"];
            }

            if (Session["dtGroupFilter"] != null)
            {
                // The filtered view is copied into dtGroup so that the group rights lookup in
                // check_OnValueChanged sees the same groups the list shows.
                dtGroup = ((System.Data.DataView)Session["dtGroupFilter"]).ToTable();
                clbxGroup.DataSource = dtGroup;
                // The first column of the group table is the value and the second is the display
                // text, which means GROUPID and GROUPNAME for the group queries used here.
                clbxGroup.ValueField = dtGroup.Columns[0].Caption;
                clbxGroup.TextField = dtGroup.Columns[1].Caption;
                clbxGroup.DataBind();
            }
        }

        /// <summary>
        /// On the first request, this method reads the stored organizational-unit setting, fills
        /// the grid and sets up the read-only controls. On postbacks, it dispatches on the event
        /// argument sent by client script.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (IsPostBack == false)
                {
                    string StrReadOnlyForAdd = "F";
                    // Both query values must be present. If one is missing, Request returns null,
                    // ToString throws, and the catch at the end shows the error.
                    StrReadOnlyForAdd = Request["READONLYFORADD"].ToString().Trim();

                    usertype = Request["UserType"].ToString().Trim();

                    // Clearing these keys makes GetADUser build a new user table and group list
                    // instead of reusing ones left over from an earlier visit in the same session.
                    Session["dtUser"] = null;
                    Session["dtGroup"] = null;
                    Session["dtGroupFilter"] = null;


                    DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());



                    // TAGVAL holds a display text and a query joined by "♠". The code treats "-1"
                    // as "no organizational unit chosen".
                    string cmdtxt = "SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='OUQUERY'";
                    string value = DB.cmdExecuteScalar(cmdtxt, false).ToString();
                    DB.closeConnection();
                    string strOUQuery=null;

                    string firstValue = value.ToString().Split(new[] { "♠" }, StringSplitOptions.None).First();


                    // A value without the separator splits into a single element, so First and
                    // Last both return the whole value. For example, "-1" gives "-1" for both
                    // parts.
                    strOUQuery = value.ToString().Split(new[] { "♠" }, StringSplitOptions.None).Last();


                    // The single "|" evaluates both comparisons. Either "-1" case leads to a
                    // whole-domain search with the domain name shown on the browse button.
                    if (value == "-1" | strOUQuery=="-1")
                    {


                        GetADUser();
                        string[] arrDomain = null;
                        arrDomain = ADDomain.ToString().Split('.');
                        string DirectoryPath = "/";
                        for (int i = 0; i <= arrDomain.Length - 1; i++)
                        {
                            DirectoryPath = DirectoryPath + "dc=" + arrDomain[i] + ",";
                        }

                        // In both branches the hidden field ends up holding "-1": in this branch
                        // the whole value is "-1", and in the other branch the query part is "-1".
                        // Later refills read "-1" as a request for a whole-domain search.
                        if (value == "-1")
                        {

                            btnBrowseOUs.Text = ADDomain;
                            hdnSelectedOU.Value = value;
                        }
                        else
                        {
                            btnBrowseOUs.Text = ADDomain;
                            hdnSelectedOU.Value = strOUQuery;
                        }

                    }
                    else
                    {
                        // For a stored value such as "Sales♠OU=Sales,DC=corp,DC=example,DC=com",
                        // the button shows "Sales" and the hidden field keeps the OU path, which
                        // is then listed through a principal context.
                        btnBrowseOUs.Text = value.ToString().Split(new[] { "♠" }, StringSplitOptions.None).First();
                        hdnSelectedOU.Value = value.ToString().Split(new[] { "♠" }, StringSplitOptions.None).Last();
                        GetADUser(value.ToString().Split(new[] { "♠" }, StringSplitOptions.None).Last(),true);
                    }


                    // GetADUser has already run by this point, so dtGroup holds the group rows
                    // that the read-only filter below works on.
                    if (usertype == "NormalUser")
                    {
                        openfor = Enums.UserTypes_Static.NORMALUSER;
                    }
                    else if (usertype == "ConcurrentUser")
                    {
                        openfor = Enums.UserTypes_Static.READERUSER;
                    }



                    if (openfor == Enums.UserTypes_Static.NORMALUSER)
                    {
                        // With READONLYFORADD set to "T", the dialog can add only read-only users.
                        // The flag is ticked and locked, the rights menu is disabled, and the
                        // group list shows only read-only groups.
                        if (StrReadOnlyForAdd == "T")
                        {
                            chkReadOnly.Checked = true;
                            chkReadOnly.ClientEnabled = false;
                            mnuDefaultSecurity.Enabled = false;
                            if (chkReadOnly.Checked == true)
                            {
                                // Checked.ToString() yields "True", so the filter becomes
                                // READONLYGROUP='True'.
                                dtGroup.DefaultView.RowFilter = "READONLYGROUP='" + chkReadOnly.Checked.ToString() + "'";
                                // Indices 0 through 11 cover the twelve chkRights boxes inside the
                                // first item of mnuDefaultSecurity. Every rights loop in this page
                                // uses the same range.
                                for (int intLoop = 0; intLoop <= 11; intLoop++)
                                {
                                    ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intLoop)).Checked = false;
                                }
                            }
                            chkAllowWeb.ClientEnabled = true;
                            clbxGroup.DataSource = dtGroup.DefaultView;
                            clbxGroup.ValueField = dtGroup.Columns[0].Caption;
                            clbxGroup.TextField = dtGroup.Columns[1].Caption;
                            clbxGroup.DataBind();
                            clbxGroup.ClientEnabled = true;
                            // The filtered view is saved so that Page_Init on the next request
                            // restores the same reduced group list.
                            Session["dtGroupFilter"] = dtGroup.DefaultView;
                        }
                        else
                        {
                            chkReadOnly.ClientEnabled = true;
                        }
                    }
                    else
                    {
                        chkReadOnly.ClientEnabled = false;
                    }
                    
                    // Sets up the editors for whichever row the grid focuses first. A
                    // FocusedRowIndex of -1 makes check_FocusedRowChanged return immediately.
                    check_FocusedRowChanged(gvUsers.FocusedRowIndex);
                }
                else
                {
                    // Arguments are matched with Contains, so the order of these tests matters.
                    // "CLBXVALUECHANGED##" also contains "VALUECHANGED##" and must therefore be
                    // tested first.
                    if (Request[postEventArgumentID].Contains("CLBXVALUECHANGED##") == true)
                    {
                        string CHECKID = Request[postEventArgumentID].Replace("CLBXVALUECHANGED##", "");
                        check_OnValueChanged(Convert.ToInt32(CHECKID));
                        DisableExisingUser();
                        clbxGroup.ClientEnabled = true;
                    }
                    else if (Request[postEventArgumentID].Contains("VALUECHANGED##") == true)
                    {
                        // The argument has the form "row#bool". For example, "3#true" focuses
                        // visible row 3 and sets its CHECK to true.
                        string[] strParameters = Request[postEventArgumentID].Replace("VALUECHANGED##", "").Split(new[] { "#" }, StringSplitOptions.None);

                        gvUsers.FocusedRowIndex = Convert.ToInt32(strParameters[0]);
                        // This runs before the CHECK value is written below, so it sees the row's
                        // previous CHECK state. check_CheckedValueChanged then adjusts the editors
                        // for the new state.
                        check_FocusedRowChanged(Convert.ToInt32(strParameters[0]));
                        dtUser = (DataTable)Session["dtUser"];
                        // The visible row index is used directly as the table row index, which
                        // relies on the grid showing rows in table order.
                        dtUser.Rows[Convert.ToInt32(strParameters[0])]["CHECK"] = Convert.ToBoolean(strParameters[1]);
                        dtUser.AcceptChanges();
                        check_CheckedValueChanged();

                        gvUsers.DataSource = dtUser;
                        Session["dtUser"] = dtUser;
                        gvUsers.DataBind();
                        DisableExisingUser();
                    }
                    else if (Request[postEventArgumentID].Contains("CHANGEDFOCUSED##") == true)
                    {
                        string CHECKID = Request[postEventArgumentID].Replace("CHANGEDFOCUSED##", "");
                        check_FocusedRowChanged(Convert.ToInt32(CHECKID));
                        gvUsers.DataSource = Session["dtUser"];
                        gvUsers.DataBind();

                        // Copies the focused row's stored APPRIGHT flags back into the rights
                        // boxes after the rebind. Any position beyond the string's length is
                        // unticked.
                        if (gvUsers.GetRowValues(Convert.ToUInt16(CHECKID), "APPRIGHT").ToString().Length > 0)
                        {

                            for (int intloop = 0; intloop <= 11; intloop++)
                            {
                                if (gvUsers.GetRowValues(Convert.ToUInt16(CHECKID), "APPRIGHT").ToString().Length > intloop && gvUsers.GetRowValues(Convert.ToUInt16(CHECKID), "APPRIGHT").ToString().Substring(intloop, 1) == "Y")
                                {
                                    ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intloop)).Checked = true;
                                }
                                else
                                {
                                    ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intloop)).Checked = false;
                                }

                            }
                        }
                        DisableExisingUser();
                    }
                    else if (Request[postEventArgumentID].Contains("SAVE") == true)
                    {
                        // After a successful save, the startup script CloseADUser runs on the
                        // client. On failure, btnAdd_Click has already registered its own alert,
                        // and hdnResult is set to "F".
                        if (btnAdd_Click())
                        {
                            hdnResult.Value = "T";
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "CloseADUser()", true);
                        }
                        else
                        {
                            hdnResult.Value = "F";
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("READONLYVALUECHANGED") == true)
                    {
                        chkReadOnly_OnValueChanged();
                    }
                    else if (Request[postEventArgumentID].Contains("RIGHTSCHECKED") == true)
                    {
                        RIGHTSCHECKED();
                        DisableExisingUser();
                        clbxGroup.ClientEnabled = true;
                    }
                    else if (Request[postEventArgumentID].Contains("REFILLGRIDUSERS♠♠") == true)
                    {
                        // The hidden field tells the page whether the current view is the whole
                        // domain ("-1") or one organizational unit.
                        if (hdnSelectedOU.Value == "-1")
                        {
                            if (btnSearchMain_new1.Text == "")
                            {
                               
                                GetADUser();
                            }
                            else
                            {
                                // For search text "ann", the filter matches person objects whose
                                // SAMAccountName or cn contains "ann". The text is escaped first
                                // so that characters such as * or ( are matched literally.
                                string query = "(&(objectClass=user)(objectCategory=Person)(|(SAMAccountName=*" + EscapeLdapFilterValue(btnSearchMain_new1.Text) + "*)(cn=*" + EscapeLdapFilterValue(btnSearchMain_new1.Text) + "*)))";
                                GetADUser(query);
                            }
                        }
                        else
                        {
                            GetADUser(hdnSelectedOU.Value,true);
                        }
                    }
                    else if(Request[postEventArgumentID].Contains("REFILLGRIDUSERSFOROU♠♠"))
                    {
                        // The argument has the form "REFILLGRIDUSERSFOROU♠♠display♠query". The
                        // display part goes on the browse button and the query part goes into the
                        // hidden field, where a query of "-1" returns to the whole-domain listing.
                        string [] str = Request[postEventArgumentID].Replace("REFILLGRIDUSERSFOROU♠♠", "").Split(new[] { "♠" }, StringSplitOptions.None);

                        string DNValue = str[0].ToString();
                        string StrQuery= str[1].ToString();

                        btnBrowseOUs.Text = DNValue;
                        hdnSelectedOU.Value = StrQuery;

                        if (StrQuery == "-1")
                        {
                            GetADUser();
                        }
                        else
                        {
                            GetADUser(StrQuery, true);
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
        /// Replaces the LDAP filter special characters with their hex escape sequences. The
        /// backslash is replaced first so that the backslashes added by later replacements are not
        /// escaped again. For example, "a*b" becomes "a\2ab". Null or empty text is returned
        /// unchanged.
        /// </summary>
        private static string EscapeLdapFilterValue(string value)
        {
            if (string.IsNullOrEmpty(value))
                return value;
            return value.Replace("\\", "\\5c").Replace("*", "\\2a").Replace("(", "\\28").Replace(")", "\\29").Replace("\0", "\\00");
        }

        /// <summary>
        /// Loads the directory connection settings into the page fields. If the procedure returns
        /// several rows, the last row's values win. If it fails, the error is shown and the fields
        /// keep whatever they held before.
        /// </summary>
        public void ADGETDATA()
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DataTable dtAD = new DataTable();
                dtAD = DB.cmdDataTable("GETADSETTINGSDATA");
                for (int i = 0; i <= dtAD.Rows.Count - 1; i++)
                {
                    ADEnable = Convert.ToBoolean(dtAD.Rows[i]["ADENABLED"].ToString());
                    ADDomain = dtAD.Rows[i]["ADDOMAIN"].ToString();
                    ADServer = dtAD.Rows[i]["ADSERVER"].ToString();
                    ADPort = dtAD.Rows[i]["ADPORT"].ToString();
                    ADUser = dtAD.Rows[i]["ADUSER"].ToString();
                    ADPassword = dtAD.Rows[i]["ADPASSWORD"].ToString();
                }
                DB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Fills the user table and grid from the directory. Without StrQuery it lists every person
        /// object. With StrQuery and fetchUsingPrincipalContext false, StrQuery is used as the LDAP
        /// filter. With both set, StrQuery is the organizational-unit container read through
        /// GetOUUserListings. Nothing is listed unless the directory is enabled in settings.
        /// </summary>
        private void GetADUser(string StrQuery = null, bool fetchUsingPrincipalContext = false )
        {
            DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataSet DS = new DataSet();
            DirectorySearcher mySearcher = new DirectorySearcher();

            try
            {
                ADGETDATA();

                if (ADEnable == true)
                {

                    // An existing session table is cleared and reused, so the grid and session
                    // keep the same table instance and column layout across refills.
                    if (Session["dtUser"] == null)
                    {
                        dtUser = new DataTable("ULIST");
                        dtUser.Columns.Add("UID", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("CHECK", System.Type.GetType("System.Boolean"));
                        dtUser.Columns.Add("USERNAME", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("FULLNAME", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("EMAIL", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("CHANGE", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("GID", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("APPRIGHT", System.Type.GetType("System.String"));
                        dtUser.Columns.Add("DESC", System.Type.GetType("System.String"));
                    }
                    else
                    {
                        dtUser = (DataTable)Session["dtUser"];
                        dtUser.Rows.Clear();
                        dtUser.AcceptChanges();
                    }

                    // Binds to the directory and replaces mySearcher with a searcher rooted at the
                    // domain. If the bind fails, the method returns early: the grid keeps its old
                    // data and the count label is not updated.
                    if (GetActiveDirectoryUser(ref mySearcher, ADDomain) == false)
                    { return; }

                    DataColumn[] Primarykey = new DataColumn[1];
                    // These are the active accounts that already authenticate through the
                    // directory. Making USERNAME the primary key allows the per-account Rows.Find
                    // lookup below.
                    DB.cmdDataset("SELECT USERNAME AS USERNAME FROM USERMASTER WHERE AUTHENTICATION=1 AND DELFLAG='1'", ref DS, "USERS");
                    Primarykey[0] = DS.Tables["USERS"].Columns[0];
                    DS.Tables["USERS"].PrimaryKey = Primarykey;

                    ASPxCheckBox chkcheck;
                    GridViewDataColumn gvdc;
                    // A call with StrQuery null but fetchUsingPrincipalContext true still takes
                    // this branch and lists the whole domain.
                    if (StrQuery == null  || fetchUsingPrincipalContext==false)
                    {

                        if(StrQuery==null)
                        {
                            mySearcher.Filter = "(&(objectClass=user)(objectCategory=Person))";
                        }

                        else if(fetchUsingPrincipalContext==false)
                        {
                            mySearcher.Filter = StrQuery;
                        }


                    
                        

                        int i = 0;
                        DataRow drNewrowUser, ADrow;
                        // Both the result collection and each entry are disposed as the loop moves
                        // on, which releases the directory handles they hold.
                        using (SearchResultCollection sUserSearchResults = mySearcher.FindAll())
                        foreach (SearchResult sUserSearchResult in sUserSearchResults)
                        using (DirectoryEntry sUserEntry = sUserSearchResult.GetDirectoryEntry())
                        {
                            i++;
                            // A match means the account already exists as an application user. The
                            // row is then ticked, marked CHANGE "1", and later locked in the grid.
                            ADrow = DS.Tables["USERS"].Rows.Find(sUserEntry.Properties["SAMAccountName"].Value);
                            drNewrowUser = dtUser.NewRow();
                            // UID counts from 1 in result order. RIGHTSCHECKED and
                            // check_OnValueChanged later use UID minus 1 as the table row index.
                            drNewrowUser["UID"] = i;
                            if (ADrow != null)
                            {
                                drNewrowUser["CHECK"] = true;
                                drNewrowUser["CHANGE"] = "1";
                            }
                            else
                            {
                                drNewrowUser["CHECK"] = false;
                                drNewrowUser["CHANGE"] = "0";
                            }
                            drNewrowUser["USERNAME"] = sUserEntry.Properties["SAMAccountName"].Value;
                            drNewrowUser["FULLNAME"] = sUserEntry.Properties["cn"].Value;
                            drNewrowUser["EMAIL"] = sUserEntry.Properties["mail"].Value;
                            // New rows start with every right set to "N". GID is an empty string
                            // rather than DBNull, so the string operations on it do not need a
                            // null check.
                            drNewrowUser["APPRIGHT"] = "NNNNNNNNNNN";
                            drNewrowUser["GID"] = "";
                            dtUser.Rows.Add(drNewrowUser);

                        }

                    }   
                    else if (fetchUsingPrincipalContext == true)
                    {
                        int i = 0;
                        dtUser.Rows.Clear();
                        DataRow drNewrowUser, ADrow;

                        DataTable dt = new DataTable();
                        // The organizational-unit path passes the raw search box text as a
                        // SamAccountName pattern and does not match on cn, unlike the escaped
                        // whole-domain filter.
                        dt = GetOUUserListings(ADServer, StrQuery, btnSearchMain_new1.Text);




                        for (int j = 0; j <= dt.Rows.Count - 1; j++)
                        {
                            i++;

                            ADrow = DS.Tables["USERS"].Rows.Find(dt.Rows[j]["USERNAME"].ToString());
                            drNewrowUser = dtUser.NewRow();
                            drNewrowUser["UID"] = i;
                            if (ADrow != null)
                            {
                                drNewrowUser["CHECK"] = true;
                                drNewrowUser["CHANGE"] = "1";
                            }
                            else
                            {
                                drNewrowUser["CHECK"] = false;
                                drNewrowUser["CHANGE"] = "0";
                            }
                            drNewrowUser["USERNAME"] = dt.Rows[j]["USERNAME"].ToString();
                            drNewrowUser["FULLNAME"] = dt.Rows[j]["FULLNAME"].ToString();
                            drNewrowUser["EMAIL"] = dt.Rows[j]["EMAILADDRESS"].ToString();
                            drNewrowUser["APPRIGHT"] = "NNNNNNNNNNN";
                            drNewrowUser["GID"] = "";
                            dtUser.Rows.Add(drNewrowUser);
                        }
                    
                    }

                    // The table is saved in the session before binding, so gvUsers_DataBinding and
                    // later requests see the same rows.
                    gvUsers.DataSource = dtUser;
                    Session["dtUser"] = dtUser;
                    gvUsers.DataBind();
                    gvdc = (GridViewDataColumn)gvUsers.Columns["Check"];
                    // This relies on visible row j being table row j. Existing accounts are shown
                    // ticked with client-side editing disabled, and new accounts are left open for
                    // the user to tick.
                    for (int j = 0; j <= gvUsers.VisibleRowCount - 1; j++)
                    {
                        chkcheck = (ASPxCheckBox)gvUsers.FindRowCellTemplateControl(j, gvdc, "chkCheck");
                        if ((bool)dtUser.Rows[j]["CHECK"] == true)
                        {
                            chkcheck.Checked = true;
                            chkcheck.ClientEnabled = false;
                        }
                        else
                        {
                            chkcheck.Checked = false;
                            chkcheck.ClientEnabled = true;
                        }
                    }

                    // A count is never negative, so the group list is reloaded from GROUPMASTER
                    // every time the grid is refilled with the directory enabled.
                    if (clbxGroup.Items.Count >= 0)
                    {
                        dtGroup = DB.cmdDataTable("SELECT GROUPID,GROUPNAME,GROUPAPPRIGHT,READONLYGROUP FROM GROUPMASTER WHERE GROUPID <> 'GR0000' ORDER BY GROUPNAME");
                        // The "GROUPNAME<>'???'" filter is the same one chkReadOnly_OnValueChanged
                        // uses when read-only is unticked. Both the table and its filtered view
                        // are saved in the session for later requests.
                        dtGroup.DefaultView.RowFilter = "GROUPNAME<>'???'";
                        clbxGroup.DataSource = dtGroup.DefaultView;
                        clbxGroup.ValueField = dtGroup.Columns[0].Caption;
                        clbxGroup.TextField = dtGroup.Columns[1].Caption;
                        clbxGroup.DataBind();
                        Session["dtGroup"] = dtGroup;
                        Session["dtGroupFilter"] = dtGroup.DefaultView;
                    }

                }

                // The count is stored in the session so that callbackMain_Callback can restore the
                // label, because callbacks do not re-render it.
                lblUserCount.Text = dtUser.Rows.Count.ToString();
                Session["usercount"] = dtUser.Rows.Count.ToString();
                DB.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                mySearcher.Dispose();
            }
        }

        /// <summary>
        /// Lists the user principals under the container given by ouName on the server given by
        /// domain (callers pass ADServer), and returns their account name, common name and mail
        /// address as a three-column table.
        /// </summary>
        public DataTable GetOUUserListings(string domain,  string ouName, string searchUser = null)
        {
            try


            {
                // The principal context and searcher are scoped with using, so they are released
                // whether the listing finishes or throws.
                using (PrincipalContext pc = new PrincipalContext(ContextType.Domain, domain ,ouName))
                {
                    using UserPrincipal userPrincipal = new UserPrincipal(pc);

                    // SamAccountName takes a wildcard pattern here. Search text "ann" becomes
                    // "*ann*" and matches any account name that contains it.
                    if (!string.IsNullOrEmpty(searchUser))
                    {
                        // Set a filter for the desired usernames
                        userPrincipal.SamAccountName = "*" + searchUser + "*";
                    }

                    using PrincipalSearcher pcs = new PrincipalSearcher(userPrincipal);

                    dtUserListing = new DataTable();

                    dtUserListing.Columns.Add("USERNAME");
                    dtUserListing.Columns.Add("FULLNAME");
                    dtUserListing.Columns.Add("EMAILADDRESS");

                    DataRow drNard;

                    DirectoryEntry userEntryPS0 = new DirectoryEntry();

                    using PrincipalSearchResult<Principal> results = pcs.FindAll();
                    foreach (Principal result in results)
                    {
                        drNard = dtUserListing.NewRow();
                        // The attributes are read from the underlying directory entry. A missing
                        // attribute leaves a null value, which DataRow stores as DBNull.
                        userEntryPS0 = (DirectoryEntry)result.GetUnderlyingObject();


                        drNard["USERNAME"] = userEntryPS0.Properties["SAMAccountName"].Value;
                        drNard["FULLNAME"] = userEntryPS0.Properties["CN"].Value;
                        drNard["EMAILADDRESS"] = userEntryPS0.Properties["MAIL"].Value;
                        result.Dispose();

                        dtUserListing.Rows.Add(drNard);
                    }
                    dtUserListing.AcceptChanges();
                    return dtUserListing;




                }


            }


            catch (Exception)
            {
                // On failure, the method returns the field as it stands. That is null if no
                // earlier call in this request assigned it, or the table partly filled before the
                // error, because the field is assigned before the loop starts.
                return dtUserListing;
            }
        }

        /// <summary>
        /// Builds an LDAP entry for ADServer and the domain's DC path using the stored credentials,
        /// then hands back a searcher rooted there through the ref parameter. It returns false and
        /// shows the error if the bind fails. ADDomain here is the parameter, and callers pass the
        /// field of the same name.
        /// </summary>
        public bool GetActiveDirectoryUser(ref DirectorySearcher mySearcher, string ADDomain) 
        {
            string[] arrADDomain = null;
            DirectoryEntry myLdapConnection = new DirectoryEntry();
            ADGETDATA();

            arrADDomain = ADDomain.ToString().Split('.');
            string Domainname = "/";
            for (int i = 0; i <= arrADDomain.Length - 1; i++)
            {
                Domainname = Domainname + "dc=" + arrADDomain[i] + ",";
            }
            Domainname = Domainname.Substring(0, Domainname.Length-1);
            myLdapConnection.Path = "LDAP://" + ADServer + Domainname;
            myLdapConnection.Username = ADUser;
            // The password is passed through GalbeRio.ModMain.DecryptStringWeb, so the stored
            // setting is not used as the literal password.
            myLdapConnection.Password = GalbeRio.ModMain.DecryptStringWeb(ADPassword, "");
            myLdapConnection.AuthenticationType = AuthenticationTypes.Secure;
            mySearcher = new DirectorySearcher(myLdapConnection);

            try
            {
                // Reading NativeObject forces the entry to bind, so connection or credential
                // errors show up here instead of during the search.
                object nativeObject = myLdapConnection.NativeObject;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;                
            }
            return true;

        }
        /// <summary>
        /// Sets up the group list, rights boxes and description for one grid row. Only a ticked new
        /// row (CHANGE "0") gets editable editors loaded from its stored values; an unticked row
        /// clears and disables them. A ticked existing row leaves them as they were. The
        /// reader-user and read-only-for-add overrides run last, so they always win.
        /// </summary>
        protected void check_FocusedRowChanged(int rowid)
        {
            int i;
            try
            {
                // -1 is the grid's index for "no focused row".
                if (rowid == -1)
                    return;

                if (gvUsers.GetRowValues(rowid,"GID").ToString()!=null)
                {
                    if ((bool)gvUsers.GetRowValues(rowid, "CHECK") == true)
                    {
                        // Existing accounts (CHANGE "1") cannot be edited, so only new ticked rows
                        // have their assignments loaded.
                        if (gvUsers.GetRowValues(rowid, "CHANGE").ToString() == "0")
                        {
                            clbxGroup.ClientEnabled = true;
                            for (i = 0; i <= 11; i++)
                            {
                                ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i)).ClientEnabled = true;
                            }
                            txtDesc.ClientEnabled = true;
                            txtDesc.Text = "";
                            clbxGroup.UnselectAll();
                            for (i = 0; i <= 11; i++)
                            {
                                ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i)).Checked = false;
                            }
                            string[] Strarray;
                            char[] delimiter = { ',' };
                            // GID is built with a comma after every group, so splitting leaves an
                            // empty last element. "G1,G2," gives ["G1","G2",""], count is 3, and
                            // the loop visits indices 0 and 1 only.
                            Strarray = gvUsers.GetRowValues(rowid, "GID").ToString().Split(delimiter);
                            int count = Strarray.Select(s => s).Count();
                            int intLoop;

                            for (intLoop = 0; intLoop <= (count) - 2; intLoop++)
                            {
                                for (int intLoop1 = 0; intLoop1 <= clbxGroup.Items.Count - 1; intLoop1++)
                                {
                                    if (Strarray[intLoop] == clbxGroup.Items[intLoop1].Value.ToString())
                                    {
                                        clbxGroup.Items[intLoop1].Selected = true;
                                    }
                                }
                            }


                            // APPRIGHT is read one flag at a time. For example, "YNY" ticks
                            // chkRights0 and chkRights2, and the length check unticks boxes 3
                            // through 11.
                            if (gvUsers.GetRowValues(rowid, "APPRIGHT").ToString().Length > 0)
                            {
                                for (intLoop = 0; intLoop <= 11; intLoop++)
                                {
                                    if (gvUsers.GetRowValues(rowid, "APPRIGHT").ToString().Length > intLoop && gvUsers.GetRowValues(rowid, "APPRIGHT").ToString().Substring(intLoop, 1) == "Y")
                                    {
                                        ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intLoop)).Checked = true;
                                    }
                                    else
                                    {
                                        ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intLoop)).Checked = false;
                                    }
                                }
                            }
                            if (!(gvUsers.GetRowValues(rowid, "DESC") is System.DBNull))
                            {
                                txtDesc.Text = gvUsers.GetRowValues(rowid, "DESC").ToString();
                            }


                        }
                    }
                    else
                    {
                        

                        txtDesc.Text = "";
                        clbxGroup.UnselectAll();
                        for (i = 0; i <= 11; i++)
                        {
                            ASPxCheckBox chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i);
                            chkRights.Checked = false;
                            chkRights.ClientEnabled = false;
                        }
                        clbxGroup.ClientEnabled = false;
                        txtDesc.ClientEnabled = false;
                    }
                    // Reader users cannot be read-only, so the flag is cleared and locked whatever
                    // the row state is.
                    if (openfor == Enums.UserTypes_Static.READERUSER)
                    {
                        chkReadOnly.ClientEnabled = false;
                        chkReadOnly.Checked = false;
                    }
                    // In read-only-for-add mode, every rights box is cleared and locked and the
                    // read-only flag is forced on, overriding anything set above.
                    if (Request["READONLYFORADD"].ToString() == "T")
                    {
                        mnuDefaultSecurity.Enabled = false;
                        for (int intloop = 0; intloop <= 11; intloop++)
                        {
                            ASPxCheckBox chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intloop);
                            chkRights.Checked = false;
                            chkRights.ClientEnabled = false;
                        }
                        chkReadOnly.ClientEnabled = false;
                        chkReadOnly.Checked = true;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Re-ticks and locks the check box of every existing account after a rebind, so those rows
        /// cannot be unticked from the client. It relies on visible row i matching table row i.
        /// </summary>
        private void DisableExisingUser()
        {
            ASPxCheckBox chkcheck = null;
            GridViewDataColumn gvdc = null;
            try
            {
                dtUser = (DataTable)Session["dtUser"];
                gvdc = (GridViewDataColumn)gvUsers.Columns["Check"];

                for (int i = 0; i <= gvUsers.VisibleRowCount - 1; i++)
                {
                    chkcheck = (ASPxCheckBox)gvUsers.FindRowCellTemplateControl(i, gvdc, "chkCheck");

                    if (dtUser.Rows[i]["CHANGE"].ToString() == "1")
                    {
                        chkcheck.Checked = true;
                        chkcheck.ClientEnabled = false;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Reads the twelve rights boxes into a Y/N string and stores it on the focused row.
        /// Ticking only boxes 0 and 3 gives "YNNYNNNNNNNN". The row is found through its 1-based
        /// UID, so UID 5 writes to table row 4.
        /// </summary>
        protected void RIGHTSCHECKED()
        {
            ASPxCheckBox chkRights;
            String strapprights="";
            int uRowid;
            try
            {
                dtUser = (DataTable)Session["dtUser"];

                    for (int i = 0; i <= 11; i++)
	                {
                        chkRights = ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i));
                        strapprights = strapprights +(chkRights.Checked ? "Y":"N");
	                }

                        uRowid = Convert.ToInt32(gvUsers.GetRowValues(gvUsers.FocusedRowIndex, "UID").ToString());
                        dtUser.Rows[uRowid - 1]["APPRIGHT"] = strapprights;
                        dtUser.AcceptChanges();
                        gvUsers.DataSource = dtUser;
                        Session["dtUser"] = dtUser;
                        gvUsers.DataBind();

                        // The boxes are re-enabled after the rebind so the user can keep adjusting
                        // rights for this row.
                        for (int i = 0; i <= 11; i++)
	                {
                         chkRights = ((ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i));
                         chkRights.ClientEnabled = true;
	                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Sets up each data row's check box as the grid renders it. The client name gets a per-row
        /// suffix so script can address "chkCheck0", "chkCheck1" and so on, and existing accounts
        /// are made read-only.
        /// </summary>
        protected void gvUsers_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)

        {
            ASPxCheckBox chkCheck;
            GridViewDataColumn colCheck;
            try
            {
                if (e.RowType == DevExpress.Web.GridViewRowType.Data)
                {
                    colCheck = (sender as ASPxGridView).Columns["CHECK"] as GridViewDataColumn;
                    if (colCheck != null)
                    {
                        chkCheck = (ASPxCheckBox)(sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, colCheck, "chkCheck") as ASPxCheckBox;
                        chkCheck.ClientInstanceName = "chkCheck" + e.VisibleIndex;
                        // The checked, unchecked and grayed states carry the values 1, 0 and 2 on
                        // the client.
                        chkCheck.ValueChecked = 1;
                        chkCheck.ValueUnchecked = 0;
                        chkCheck.ValueGrayed = 2;
                        if (gvUsers.GetRowValues(e.VisibleIndex, "CHANGE").ToString() == "1")
                        {

                            chkCheck.ReadOnly = true;
                        }
                        else
                        {
                            chkCheck.ReadOnly = false;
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
        /// Handles a tick or untick of the group at index CHECKID. It adjusts which rights boxes
        /// and web-access flags are editable depending on the group IDs involved, applies the
        /// group's GROUPAPPRIGHT flags, then stores the selected group IDs and the rights string on
        /// the focused row. A path through the method can return before the row is updated.
        /// </summary>
        protected void check_OnValueChanged(int CHECKID)
        {
            ASPxCheckBox chkRights;
            string strgroup;
            int uRowid;

            char[] gappright = null;

            try
            {
                usertype = Request["UserType"].ToString().Trim();
                if (usertype == "NormalUser")
                {
                    openfor = Enums.UserTypes_Static.NORMALUSER;
                }
                else if (usertype == "ConcurrentUser")
                {
                    openfor = Enums.UserTypes_Static.READERUSER;
                }

                // The list is rebound from the saved filtered view so that CHECKID indexes the
                // same items the client showed.
                if (Session["dtGroupFilter"] != null)
                {
                    clbxGroup.DataSource = ((DataView)Session["dtGroupFilter"]).ToTable();
                    clbxGroup.DataBind();
                }
                // A null SelectedItem means no group is selected. That case goes to the else
                // branch at the end, which only sets flags.
                if ((object)clbxGroup.SelectedItem != null)
                {
                    for (int lbi = 0; lbi <= 11; lbi++)
                    {
                        chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + lbi);
                        chkRights.ClientEnabled = true;
                        chkRights.Checked = false;
                    }
                    if (clbxGroup.Items[CHECKID].Selected == true)
                    {
                        // Looks up the toggled group's rights string in dtGroup, which Page_Init
                        // rebuilt from the session view. It throws, and the catch shows the error,
                        // if the group is not in that table.
                        gappright = dtGroup.Select("GROUPID='" + clbxGroup.Items[CHECKID].Value + "'")[0]["GROUPAPPRIGHT"].ToString().ToCharArray();
                        // When group GR0006 is toggled on, the rights boxes are locked and web
                        // access is ticked but left editable.
                        if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0006")
                        {
                            for (int lbi = 0; lbi <= 11; lbi++)
                            {
                                chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + lbi);
                                chkRights.ClientEnabled = false;
                            }
                            chkAllowWeb.Checked = true;
                            chkAllowWeb.ClientEnabled = true;

                            if (openfor == Enums.UserTypes_Static.READERUSER)
                            {
                                chkReadOnly.ClientEnabled = false;
                                chkReadOnly.Checked = false;
                            }

                            if (Request["READONLYFORADD"].ToString() == "T")
                            {
                                chkReadOnly.ClientEnabled = false;
                                chkReadOnly.Checked = true;
                            }


                        }
                        // When group GR0001 is toggled on, or is already among the selected items,
                        // the rights boxes are locked and web access is forced on and locked.
                        if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0001")
                        {
                            for (int lbi = 0; lbi <= 11; lbi++)
                            {
                                chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + lbi);
                                chkRights.ClientEnabled = false;
                            }

                            chkAllowWeb.Checked = true;
                            chkAllowWeb.ClientEnabled = false;
                        }
                        else
                        {

                            for (short lbi = 0; lbi <= (short)((clbxGroup.Items.Count) - 1); lbi++)
                            {
                                if (clbxGroup.Items[lbi].Value.ToString() == "GR0001" & clbxGroup.Items[lbi].Selected == true)
                                {
                                    for (int icnt = 0; icnt <= 11; icnt++)
                                    {
                                        chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + icnt);
                                        chkRights.ClientEnabled = false;
                                    }

                                    chkAllowWeb.Checked = true;
                                    chkAllowWeb.ClientEnabled = false;

                                }
                            }

                        }

                        // Each "Y" in the group's rights string ticks the matching box, except
                        // position 11, which is never ticked from a group. For example,
                        // "YNYNNNNNNNNY" ticks boxes 0 and 2 only.
                        for (int intLoop = 0; intLoop <= gappright.GetUpperBound(0); intLoop++)
                        {
                            if (gappright[intLoop] == 'Y' && intLoop != 11)
                            {
                                chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intLoop);
                                chkRights.ClientEnabled = true;
                                chkRights.Checked = true;
                                if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0001")
                                {
                                    chkRights.ClientEnabled = false;
                                }
                                else
                                {
                                    chkRights.ClientEnabled = true;
                                }
                            }
                        }
                    }
                    else
                    {

                        // Unticking GR0001 releases the rights boxes and the web-access flag that
                        // selecting it had locked.
                        if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0001")
                        {
                            for (int lbi = 0; lbi <= 11; lbi++)
                            {
                                chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + lbi);
                                chkRights.ClientEnabled = true;
                            }
                            chkAllowWeb.ClientEnabled = true;
                        }
                        else
                        {
                            for (short lbi = 0; lbi <= (short)((clbxGroup.Items.Count) - 1); lbi++)
                            {
                                if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0001" & clbxGroup.Items[CHECKID].Selected == true)
                                {
                                    for (int icnt = 0; icnt <= 11; icnt++)
                                    {
                                        chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + icnt);
                                        chkRights.ClientEnabled = false;
                                    }

                                    chkAllowWeb.Checked = true;
                                    chkAllowWeb.ClientEnabled = false;

                                }
                            }
                        }
                    }

                    if (openfor == Enums.UserTypes_Static.READERUSER)
                    {
                        chkReadOnly.ClientEnabled = false;
                        chkReadOnly.Checked = false;
                    }
                }
                else
                {
                    // With no group selected, read-only-for-add mode locks the rights and forces
                    // the read-only flag. Otherwise, web access stays locked if GR0001 still
                    // counts as selected, and the method returns without updating the row.
                    if (Request["READONLYFORADD"].ToString() == "T")
                    {
                        mnuDefaultSecurity.Enabled = false;
                        for (int intloop = 0; intloop <= 11; intloop++)
                        {
                            chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intloop);
                            chkRights.Checked = false;
                            chkRights.ClientEnabled = false;
                        }
                        chkReadOnly.ClientEnabled = false;
                        chkReadOnly.Checked = true;
                    }
                    else
                    {
                        if (clbxGroup.Items[CHECKID].Value.ToString() == "GR0001")
                        {
                            chkAllowWeb.Checked = true;
                            chkAllowWeb.ClientEnabled = true;
                            mnuDefaultSecurity.Enabled = true;
                        }
                        else
                        {

                            for (int lbi = 0; lbi <= ((clbxGroup.Items.Count) - 1); lbi++)
                            {
                                if ((clbxGroup.Items[lbi].ToString() == "GR0001") & clbxGroup.Items[lbi].Selected == true)
                                {
                                    mnuDefaultSecurity.Enabled = false;
                                    chkAllowWeb.Checked = true;
                                    chkAllowWeb.ClientEnabled = false;
                                    return;
                                }
                            }
                        }

                        if (openfor == Enums.UserTypes_Static.READERUSER)
                        {
                            chkReadOnly.ClientEnabled = false;
                            chkReadOnly.Checked = false;
                        }
                    }
                }
                clbxGroup.ValueField = dtGroup.Columns["GROUPID"].ToString();
                dtUser = (DataTable)Session["dtUser"];
                strgroup = "";
                // The selected IDs are joined with a comma after each one, so G1 and G2 give
                // "G1,G2,". check_FocusedRowChanged depends on that trailing comma when it reads
                // the value back.
                for (int intLoop = 0; intLoop <= clbxGroup.SelectedItems.Count - 1; intLoop++)
                {
                    strgroup = strgroup + clbxGroup.SelectedItems[intLoop].Value + ",";
                }

                uRowid = Convert.ToInt32(gvUsers.GetRowValues(gvUsers.FocusedRowIndex, "UID").ToString());
                // When the toggled group was unticked, gappright is still null, and a string built
                // from a null char array is empty. In that case the row's APPRIGHT becomes "".
                string strApprights = new string(gappright);
                dtUser.Rows[uRowid - 1]["GID"] = strgroup;
                dtUser.Rows[uRowid - 1]["APPRIGHT"] = strApprights;
                dtUser.AcceptChanges();
                gvUsers.DataSource = dtUser;
                Session["dtUser"] = dtUser;
                gvUsers.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Reloads the groups and filters them according to the read-only flag, with the rights
        /// menu disabled and cleared while read-only is ticked. The resulting view is saved for
        /// Page_Init. When read-only is turned on, every row's groups are cleared and new rows'
        /// rights are reset, because rights chosen earlier may not apply to a read-only user.
        /// </summary>
        protected void chkReadOnly_OnValueChanged()
        {
            ASPxCheckBox chkRights;
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                dtGroup = DB.cmdDataTable("SELECT GROUPID,GROUPNAME,GROUPAPPRIGHT,READONLYGROUP FROM GROUPMASTER WHERE GROUPID <> 'GR0000' ORDER BY GROUPNAME");
                DB.closeConnection();

                if (chkReadOnly.Checked == true)
                {
                    // A ticked flag produces the filter READONLYGROUP='True', so only read-only
                    // groups remain in the list.
                    dtGroup.DefaultView.RowFilter = "READONLYGROUP='" + chkReadOnly.Checked.ToString() + "'";
                    mnuDefaultSecurity.Enabled = false;
                    for (int intLoop = 0; intLoop <= 11; intLoop++)
                    {
                        chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intLoop);
                        chkRights.Checked = false;
                    }
                }
                else
                {
                    dtGroup.DefaultView.RowFilter = "GROUPNAME<>'???'";
                    mnuDefaultSecurity.Enabled = true;
                }

                chkAllowWeb.ClientEnabled = true;
                clbxGroup.DataSource = dtGroup.DefaultView;
                clbxGroup.ValueField = dtGroup.Columns[0].Caption;
                clbxGroup.TextField = dtGroup.Columns[1].Caption;
                clbxGroup.DataBind();
                clbxGroup.ClientEnabled = true;
                Session["dtGroupFilter"] = dtGroup.DefaultView;
                if (chkReadOnly.Checked == true)
                {
                    dtUser = (DataTable)Session["dtUser"];
                    for (int i = 0; i < dtUser.Rows.Count; i++)
                    {
                        // Only new rows (CHANGE "0") have their rights reset. GID is cleared on
                        // every row.
                        if (dtUser.Rows[i]["CHANGE"].ToString() == "0")
                        {
                            dtUser.Rows[i]["APPRIGHT"] = "NNNNNNNNNNN";
                            
                        }
                        dtUser.Rows[i]["GID"] = "";
                    }
                    dtUser.AcceptChanges();
                    Session["dtUser"] = dtUser;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Adjusts the editors after the focused row's CHECK value changes. Existing accounts get
        /// cleared and disabled editors, and new rows get editable ones. The reader-user and
        /// read-only-for-add overrides are applied last.
        /// </summary>
        protected void check_CheckedValueChanged()
        {
            ASPxCheckBox chkRights;
            try
            {
                usertype = Request["UserType"].ToString().Trim();
                if (usertype == "NormalUser")
                {
                    openfor = Enums.UserTypes_Static.NORMALUSER;
                }
                else if (usertype == "ConcurrentUser")
                {
                    openfor = Enums.UserTypes_Static.READERUSER;
                }

                if (gvUsers.GetRowValues(gvUsers.FocusedRowIndex, "CHANGE").ToString() == "1")
                {
                    txtDesc.Text = "";
                    clbxGroup.UnselectAll();
                    for (int i = 0; i <= 11; i++)
                    {
                        ASPxCheckBox chkRights1 = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + i);
                        chkRights1.Checked = false;
                        chkRights1.ClientEnabled = false;
                    }
                    clbxGroup.ClientEnabled = false;
                    txtDesc.ClientEnabled = false;
                }
                else
                {
                    if (chkReadOnly.Checked == false)
                    {
                        // The rights menu is re-enabled only when the read-only flag is off,
                        // because read-only users have no individual rights.
                        mnuDefaultSecurity.Enabled = true;
                    }
                    clbxGroup.ClientEnabled = true;
                    txtDesc.ClientEnabled = true;
                }

                if (openfor == Enums.UserTypes_Static.READERUSER)
                {
                    chkReadOnly.ClientEnabled = false;
                    chkReadOnly.Checked = false;
                }
                if (Request["READONLYFORADD"].ToString() == "T")
                {
                    mnuDefaultSecurity.Enabled = false;
                    for (int intloop = 0; intloop <= 11; intloop++)
                    {
                        chkRights = (ASPxCheckBox)((MenuItem)mnuDefaultSecurity.Items[0]).FindControl("chkRights" + intloop);
                        chkRights.Checked = false;
                        chkRights.ClientEnabled = false;
                    }
                    chkReadOnly.ClientEnabled = false;
                    chkReadOnly.Checked = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Saves every ticked new row as an application user through the UPDATEUSER procedure and
        /// returns true when all rows are done. It returns false on the first duplicate name, on a
        /// reached license limit, or on an exception. Rows saved before the stopping row stay
        /// saved.
        /// </summary>
        protected bool btnAdd_Click()
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

                dtUser = (DataTable)Session["dtUser"];
                System.Collections.ArrayList objFieldNames = new System.Collections.ArrayList();
                System.Collections.ArrayList objFieldValues = new System.Collections.ArrayList();
                System.Collections.ArrayList objDirection = new System.Collections.ArrayList();
                System.Collections.ArrayList arrOutputvalues = new System.Collections.ArrayList();
                System.Collections.ArrayList arrDataType = new System.Collections.ArrayList();
                System.Collections.ArrayList objLength = new System.Collections.ArrayList();

                usertype = Request["UserType"].ToString().Trim();
                if (usertype == "NormalUser")
                {
                    openfor = Enums.UserTypes_Static.NORMALUSER;
                }
                else if (usertype == "ConcurrentUser")
                {
                    openfor = Enums.UserTypes_Static.READERUSER;
                }


                // For a reply such as "a,b,10,5", the normal-user limit becomes 10 and the
                // read-only limit becomes 5. Fewer than four elements, or a non-numeric element,
                // throws into the catch.
                string[] strNoOfUsers_Array = clsSocket.GETALLUSERCOUNT().Split(',');
                string strUser_count;

                strUser_count = strNoOfUsers_Array[2].ToString();

                strNoOfUsers = Convert.ToInt32(strUser_count);
                strUser_count = strNoOfUsers_Array[3].ToString();
                strNoOfUsers_ReadOnly = Convert.ToInt32(strUser_count);


                for (int i = 0; i <= dtUser.Rows.Count - 1; i++)
                {

                    // Only rows the user ticked that are not already existing accounts are saved.
                    if ((bool)dtUser.Rows[i]["CHECK"] == true && dtUser.Rows[i]["CHANGE"].ToString() == "0")
                    {

                        // The name is compared in upper case against active rows in both
                        // USERMASTER and EXTERNALUSER. A result other than "-1" means the name is
                        // taken, and the whole save stops with the GU61 message.
                        if ((DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + dtUser.Rows[i]["USERNAME"].ToString().ToUpper().Trim().Replace("'", "''") + "' AND DELFLAG='1'", false)).ToString() != "-1")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");",""), true);
                            return false;
                        }
                        if ((DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + dtUser.Rows[i]["USERNAME"].ToString().ToUpper().Trim().Replace("'", "''") + "'AND DELFLAG='1'", false)).ToString() != "-1")
                        {

                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU61 + "\\n{0}\");",""), true);
                            return false;
                        }
                        // The limits are counted again for each row, so each user saved raises the
                        // count checked for the next row. Reader users (ConcurrentUser) skip both
                        // limit checks. When a limit is reached, the grid is refilled from the
                        // directory before returning.
                        if (openfor == Enums.UserTypes_Static.NORMALUSER && chkReadOnly.Checked == true)
                        {
                            int NoOfReadUser = noReadOnlyUserCreated();
                            if (NoOfReadUser >= strNoOfUsers_ReadOnly)
                            {
                                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");",""), true);
                                GetADUser();
                                return false;
                            }
                        }
                        else if (openfor == Enums.UserTypes_Static.NORMALUSER && noUserCreated() >= strNoOfUsers)
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", string.Format("alert(\"" + Resources.messages.GU18 + "\\n{0}\");",""), true);
                            
                            GetADUser();
                            return false;
                        }

                        // Each parameter adds one entry to each of the parallel lists for name,
                        // value, direction, SQL type and length, so the entries must be added in
                        // the same order in every list.
                        objFieldNames.Add("INTID");
                        objFieldValues.Add(1);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Char);
                        objLength.Add(1);

                         objFieldNames.Add("AUTHTYPE");
                        objFieldValues.Add(1);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Bit);
                        objLength.Add(1);


                        objFieldNames.Add("UNAME");
                        objFieldValues.Add(dtUser.Rows[i]["USERNAME"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.NVarChar);
                        objLength.Add(50);
                        objFieldNames.Add("UPASS");
                        objFieldValues.Add("");
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Char);
                        objLength.Add(100);
                        objFieldNames.Add("UFULLNAME");
                        objFieldValues.Add(dtUser.Rows[i]["FULLNAME"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.NVarChar);
                        objLength.Add(200);
                        objFieldNames.Add("UEMAIL");
                        objFieldValues.Add(dtUser.Rows[i]["EMAIL"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.NVarChar);
                        objLength.Add(50);
                        objFieldNames.Add("UDESC");
                        objFieldValues.Add(dtUser.Rows[i]["DESC"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.NVarChar);
                        objLength.Add(500);
                        objFieldNames.Add("GID");
                        objFieldValues.Add(dtUser.Rows[i]["GID"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.VarChar);
                        // The GID and APPRIGHT lengths come from the actual strings, so an empty
                        // value is sent with length 0.
                        objLength.Add(dtUser.Rows[i]["GID"].ToString().Length);
                        objFieldNames.Add("APPRIGHT");
                        objFieldValues.Add(dtUser.Rows[i]["APPRIGHT"]);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.VarChar);
                        objLength.Add(dtUser.Rows[i]["APPRIGHT"].ToString().Length);
                        objFieldNames.Add("OVERRIDEUSER");
                        objFieldValues.Add(DBNull.Value);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Char);
                        objLength.Add(6);
                        objFieldNames.Add("ACTIVE");
                        objFieldValues.Add(1);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Bit);
                        objLength.Add(1);


                        // UID is the only entry given direction 3 rather than 1. Its value is
                        // filled through arrOutputvalues, which is passed by ref.
                        objFieldNames.Add("UID");
                        objFieldValues.Add("0");
                        objDirection.Add(3);
                        arrDataType.Add(SqlDbType.Char);
                        objLength.Add(6);

                        objFieldNames.Add("READONLYUSER");
                        // The read-only and web-access flags come from the page check boxes, so
                        // every row saved in one click gets the same flags.
                        objFieldValues.Add(chkReadOnly.Checked);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Bit);
                        objLength.Add(1);

                        objFieldNames.Add("ALLOWWEBACCESS");
                        objFieldValues.Add(chkAllowWeb.Checked);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.Bit);
                        objLength.Add(1);



                        objFieldNames.Add("USERTYPE");
                        objFieldValues.Add(openfor);
                        objDirection.Add(1);
                        arrDataType.Add(SqlDbType.TinyInt);
                        objLength.Add(1);

                        DB.OpenConnection();
                        DB.storeProcedureNonQuery("UPDATEUSER", objFieldNames, objFieldValues, objDirection, ref arrOutputvalues, arrDataType, objLength);
                      
                        // Field names, values, data types and lengths are emptied so the next row
                        // adds its own entries starting at index 0.
                        objLength.Clear();
                        arrDataType.Clear();
                        objLength.Clear();
                        objFieldNames.Clear();
                        objFieldValues.Clear();



                        // The user type is JavaScript-encoded before it is placed into the
                        // AllowRefresh call.
                        string script = "AllowRefresh('" + HttpUtility.JavaScriptStringEncode(usertype) + "')";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(),
                                              "myJsFn",
                                              script, true);

                    }
                }
                DB.Dispose();
                
                return true;
			}
            catch (Exception ex)
			{
                Common.Error_Display(ex);
                return false;
			}
        }
        /// <summary>
        /// Counts active read-only users for the read-only license check. It returns 0 if the query
        /// fails, after showing the error.
        /// </summary>
        public int noReadOnlyUserCreated()
        {
            DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            int Cnt = 0;
            try
            {
                Cnt = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'True'", false));
             }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return Cnt;
        }

        /// <summary>
        /// Counts active users that are not read-only, for the normal-user license check. It
        /// returns 0 if a query fails.
        /// </summary>
        public int noUserCreated()
        {
			DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            int Cnt = 0;
            try
            {
                // If USERMASTER has no USERTYPE column, all active non-read-only users count
                // toward the limit. If the column exists, only those with USERTYPE 0 count.
                int Cnt_usertype = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", false));
                if (Cnt_usertype == 0)
                {
                    Cnt = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", false));
                }
                else
                {
                    Cnt = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False' AND USERTYPE = 0", false));
                }
                
                DB.Dispose();
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
            return Cnt;
        }
        /// <summary>
        /// Hands the update panel to Common.RegisterUpdatePanel as it unloads.
        /// </summary>
        protected void UpdateTab_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        /// <summary>
        /// Gives client script the check box's visible row index as the cp_index property. Client
        /// handlers can then send it back in VALUECHANGED## arguments.
        /// </summary>
        protected void chkCheck_Init(object sender, EventArgs e)
        {
            ASPxCheckBox chk = sender as ASPxCheckBox;
            GridViewDataItemTemplateContainer container = chk.NamingContainer as GridViewDataItemTemplateContainer;
            chk.JSProperties["cp_index"] = container.VisibleIndex;
        }

        /// <summary>
        /// Callback version of the postback dispatch in Page_Load. It matches parameters with
        /// StartsWith, so the order of tags does not matter here, and SAVE must match exactly.
        /// </summary>
        protected void callbackMain_Callback(object source, CallbackEventArgsBase e)
        {
            try
            {
                if (Session["usercount"] != null)
                {
                    // Callbacks do not re-render the label from GetADUser, so the count saved in
                    // the session is shown again.
                    lblUserCount.Text = Session["usercount"].ToString();
                }
                if (e.Parameter.ToString().StartsWith("CHANGEDFOCUSED##"))
                {
                    string CHECKID = e.Parameter.ToString().Replace("CHANGEDFOCUSED##", "");
                    check_FocusedRowChanged(Convert.ToInt32(CHECKID));
                    gvUsers.DataSource = Session["dtUser"];
                    gvUsers.DataBind();
                    DisableExisingUser();
                }
                
                else if (e.Parameter.ToString().StartsWith("REFILLGRIDUSERS♠♠"))
                {
                    // Unlike the postback handler, this refill does not check hdnSelectedOU, so it
                    // always searches the whole domain with the LDAP filter.
                    if (btnSearchMain_new1.Text == "")
                    {
                        GetADUser();
                    }
                    else
                    {
                        string searchInput = "(&(objectClass=user)(objectCategory=Person)(|(SAMAccountName=*" + EscapeLdapFilterValue(btnSearchMain_new1.Text) + "*)(cn=*" + EscapeLdapFilterValue(btnSearchMain_new1.Text) + "*)))";
                        GetADUser(searchInput);
                    }
                }
                else if (e.Parameter.ToString().StartsWith("VALUECHANGED##"))
                {
                    string[] strParameters = e.Parameter.ToString().Replace("VALUECHANGED##", "").Split(new[] { "#" }, StringSplitOptions.None);

                    gvUsers.FocusedRowIndex = Convert.ToInt32(strParameters[0]);
                    check_FocusedRowChanged(Convert.ToInt32(strParameters[0]));
                    dtUser = (DataTable)Session["dtUser"];
                    dtUser.Rows[Convert.ToInt32(strParameters[0])]["CHECK"] = Convert.ToBoolean(strParameters[1]);
                    dtUser.AcceptChanges();
                    check_CheckedValueChanged();

                    gvUsers.DataSource = dtUser;
                    Session["dtUser"] = dtUser;
                    gvUsers.DataBind();
                    DisableExisingUser();
                }
                else if (e.Parameter.ToString().StartsWith("CLBXVALUECHANGED##"))
                {
                    string CHECKID = e.Parameter.ToString().Replace("CLBXVALUECHANGED##", "");
                    check_OnValueChanged(Convert.ToInt32(CHECKID));
                    DisableExisingUser();
                    clbxGroup.ClientEnabled = true;
                }
                else if (e.Parameter.ToString().StartsWith("READONLYVALUECHANGED"))
                {
                    chkReadOnly_OnValueChanged();
                }
                else if (e.Parameter.ToString().StartsWith("RIGHTSCHECKED"))
                {
                    RIGHTSCHECKED();
                    DisableExisingUser();
                    clbxGroup.ClientEnabled = true;
                }
                else if (e.Parameter.ToString() == "SAVE")
                {
                    // Only hdnResult reports the outcome here; closing the dialog is left to
                    // client script reading that value.
                    if (btnAdd_Click())
                    {
                        hdnResult.Value = "T";
                    }
                    else {
                        hdnResult.Value = "F";
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Supplies the session table whenever the grid binds, so binds that are not preceded by an
        /// explicit data source still show the current list.
        /// </summary>
        protected void gvUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView gv = (ASPxGridView)sender;
                if (Session["dtUser"] != null)
                {
                    gv.DataSource = (DataTable)Session["dtUser"];
                }
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void Clbx_DataBinding(object sender, EventArgs e)
        {
        }
    }
}
