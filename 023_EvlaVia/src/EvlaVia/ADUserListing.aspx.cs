/*
 * Lists Active Directory users in a DevExpress grid so an operator can see which of them are
 * already linked to application accounts. On first load, Page_Load reads a stored OU setting from
 * SERVERSETTINGS and shows either the whole domain or that OU. Client postbacks carrying
 * "REFILLGRIDUSERS♠♠" or "REFILLGRIDUSERSFOROU♠♠" reload the grid for a search term or a chosen
 * OU. GetADUser reads the AD settings through ADGETDATA, checks the bind with
 * GetActiveDirectoryUser, and then queries with either DirectorySearcher or GetOUUserListings
 * (PrincipalContext). The results are cached in Session["dtUser"], which gvUsers_DataBinding
 * reuses whenever the grid rebinds.
 */
namespace EvlaVia
{
    using DevExpress.Web;
    using System;
    using System.Data;
    using System.DirectoryServices;
    using System.DirectoryServices.AccountManagement;
    using System.Linq;
    using System.Text;
    using System.Web;
    using System.Web.UI;

    public class ADUserListing : System.Web.UI.Page
    {
        DataTable dtGroup = new DataTable();
        DataTable dtUser = new DataTable();
        DBOperation.clsSQLDBOperation DB;
        int openfor, strNoOfUsers, strNoOfUsers_ReadOnly; 
        string usertype;
        DataTable dtUserListing = null;
        /// <summary>
        /// Connection settings filled by ADGETDATA, which both GetADUser and GetActiveDirectoryUser
        /// call before they touch the directory.
        /// </summary>
        private bool ADEnable;
        private string ADDomain;
        private string ADServer;
        private string ADPort;
        private string ADUser;
        private string ADPassword;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected UpdatePanel upUsers;
        protected System.Web.UI.WebControls.HiddenField hdnSelectedOU;
        protected ASPxLabel ASPxLabel2;
        protected ASPxButtonEdit btnBrowseOUs;
        protected ASPxLabel ASPxLabel1;
        protected ASPxButtonEdit btnSearchMain_new1;
        protected ASPxRoundPanel ASPxRoundPanel1;
        protected ASPxGridView gvUsers;
        protected ASPxLabel lblCount;
        protected ASPxLabel lblUserCount;
        protected ASPxButton btnAdd;
        protected ASPxPopupControl GeneralWindow;
        protected PopupControlContentControl PopupControlContentControl4;

        /// <summary>
        /// FOR FORM LOAD EVENT
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included, before any directory
                // or database work.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // Clearing the cached tables makes the first GetADUser call build a fresh
                    // ULIST schema instead of reusing a table from an earlier visit.
                    Session["dtUser"] = null;
                    Session["dtGroup"] = null;
                    Session["dtGroupFilter"] = null;

                    DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    // The setting is either "-1" or a "display text♠OU value" pair;
                    // Split('♠').Last() returns the whole string when there is no separator, so
                    // "-1" gives strOUName "-1".
                    string storedOUAndOUNameStr = DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='OUQUERY'", false).ToString();
                    DB.closeConnection();
                    string strOUName = null;
                    strOUName = storedOUAndOUNameStr.ToString().Split('♠').Last();
                    // Either marker means the whole domain. Both sides are evaluated because the
                    // operator is the non-short-circuit "|".
                    if (storedOUAndOUNameStr == "-1" | strOUName == "-1")
                    {
                        GetADUser(null, false);
                        string[] DCs = null;
                        // ADDomain is set only by the ADGETDATA call inside GetADUser above, so
                        // this must run after it; for "sales.local" the loop builds
                        // "/dc=sales,dc=local,".
                        DCs = ADDomain.ToString().Split('.');
                        string dc = "/";
                        for (int i = 0; i <= DCs.Length - 1; i++)
                        {
                            dc = dc + "dc=" + DCs[i] + ",";
                        }

                        btnBrowseOUs.Text = ADDomain;
                        if (storedOUAndOUNameStr == "-1")
                        {
                            hdnSelectedOU.Value = storedOUAndOUNameStr;
                        
                        }
                        else
                        {
                            hdnSelectedOU.Value = dc;
                        }
                    }
                    
                    else
                    {
                        // For "Sales♠OU=Sales,DC=x" the button shows "Sales", and "OU=Sales,DC=x"
                        // is both kept in the hidden field and passed as the PrincipalContext
                        // container.
                        btnBrowseOUs.Text = storedOUAndOUNameStr.ToString().Split('♠').First();
                        hdnSelectedOU.Value = storedOUAndOUNameStr.ToString().Split('♠').Last();
                        GetADUser(storedOUAndOUNameStr.ToString().Split('♠').Last(), true);
                    }

                    // When usertype matches neither value, openfor keeps its per-request default
                    // of 0.
                    if (usertype == "NormalUser")
                    {
                        openfor = 0;
                    }
                    else if (usertype == "ConcurrentUser")
                    {
                        openfor = 1;
                    }
                }

                else 
                {
                    // The argument "REFILLGRIDUSERSFOROU♠♠" does not contain "REFILLGRIDUSERS♠♠",
                    // because "FOROU" follows "USERS", so the two commands never match each
                    // other's branch.
                    if(Convert.ToString(Request[postEventArgumentID]).Contains("REFILLGRIDUSERS♠♠"))
                    {
                        if (btnSearchMain_new1.Text == "")
                        {
                            GetADUser(null, false);
                        }
                        else
                        {
                            // The term is escaped first and then wrapped in wildcards, so typed
                            // "*" or "(" match literally; "a*b" becomes
                            // "(SAMAccountName=*a\2ab*)". The false flag sends the search through
                            // DirectorySearcher across the whole domain.
                            string strSearch = EscapeLdapFilterValue(btnSearchMain_new1.Text);
                            string strAPP1 = "(&(objectClass=user)(objectCategory=Person)(|(SAMAccountName=*" + strSearch + "*)" + "(cn=*" + strSearch + "*)))";
                            GetADUser(strAPP1, false);
                        }
                        // The grid lives in an UpdatePanel, so it must be refreshed explicitly for
                        // the partial postback to render the new rows.
                        upUsers.Update();
                    }

                    else if (Request[postEventArgumentID].Contains("REFILLGRIDUSERSFOROU♠♠"))
                    {
                        // After the prefix is removed, the argument "Sales♠OU=Sales,DC=x" splits
                        // into the display text [0] and the OU value [1]; an OU value of "-1"
                        // selects the whole domain.
                        string[] strargs = Request[postEventArgumentID].Replace("REFILLGRIDUSERSFOROU♠♠", "").Split(new[] { "♠" }, StringSplitOptions.None);
                        string strOU = strargs[0].ToString();
                        string strOUName = strargs[1].ToString();
                        btnBrowseOUs.Text = strOU;
                        hdnSelectedOU.Value = strOUName;
                        if (strOUName == "-1")
                        {
                            GetADUser(null, false);
                        }
                        else
                        {
                            GetADUser(strOUName, true);
                        }
                        upUsers.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Applies LDAP filter escaping to backslash, asterisk, parentheses and NUL, writing each
        /// as a backslash plus two hex digits, and copies every other character unchanged. Null or
        /// empty input is returned as is.
        /// </summary>
        private static string EscapeLdapFilterValue(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return value;
            }
            StringBuilder sb = new StringBuilder();
            foreach (char ch in value)
            {
                switch (ch)
                {
                    case '\\': sb.Append("\\5c"); break;
                    case '*': sb.Append("\\2a"); break;
                    case '(': sb.Append("\\28"); break;
                    case ')': sb.Append("\\29"); break;
                    case '\0': sb.Append("\\00"); break;
                    default: sb.Append(ch); break;
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Loads the AD settings rows into the page fields. When there are several rows the last
        /// one wins, and when there are none the fields keep their earlier values. Any exception,
        /// including a FormatException from an ADENABLED value that is not "True" or "False", is
        /// shown and swallowed.
        /// </summary>
        public void ADGETDATA()
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DataTable dtADSettingData = new DataTable();
                dtADSettingData = DB.cmdDataTable("GETADSETTINGSDATA");
                for (int i = 0; i <= dtADSettingData.Rows.Count - 1; i++)
                {
                    ADEnable = Convert.ToBoolean(dtADSettingData.Rows[i]["ADENABLED"].ToString());
                    ADDomain = dtADSettingData.Rows[i]["ADDOMAIN"].ToString();
                    ADServer = dtADSettingData.Rows[i]["ADSERVER"].ToString();
                    ADPort = dtADSettingData.Rows[i]["ADPORT"].ToString();
                    ADUser = dtADSettingData.Rows[i]["ADUSER"].ToString();
                    ADPassword = dtADSettingData.Rows[i]["ADPASSWORD"].ToString();
                }
                DB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        
        /// <summary>
        /// Fills dtUser from the directory and binds it. StrQuery is an LDAP filter when
        /// fetchUsingPrincipalContext is false, and an OU container when it is true; null means all
        /// user objects in the domain.
        /// </summary>
        private void GetADUser(string StrQuery = null, bool fetchUsingPrincipalContext = false)
        {
            DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            System.Data.DataSet dsUserCheck = new System.Data.DataSet();
            DirectorySearcher DSearcher = new DirectorySearcher();
            try
            {
                ADGETDATA();
                // When AD is disabled, nothing is queried and dtUser stays the empty table created
                // with the page, so the count shows "0".
                if (ADEnable == true)
                {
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
                        // Reusing the cached table keeps the object that the grid and the session
                        // both reference; only its rows are emptied.
                        dtUser = (DataTable)Session["dtUser"];
                        dtUser.Rows.Clear();
                        dtUser.AcceptChanges();
                    }
                    // A failed bind returns here, leaving the grid, the label and the session
                    // count unchanged.
                    if (!GetActiveDirectoryUser(ref DSearcher, ADDomain))
                    {
                        return;
                    }
                    DataColumn[] UnqUsers = new DataColumn[1];
                    // The primary key lets Rows.Find match a directory account name against
                    // existing USERMASTER rows. A duplicate USERNAME would make setting the key
                    // throw, which the outer catch reports.
                    DB.cmdDataset("SELECT USERNAME AS USERNAME FROM USERMASTER WHERE AUTHENTICATION=1 AND DELFLAG='1'", ref dsUserCheck, "USERS");
                    UnqUsers[0] = dsUserCheck.Tables["USERS"].Columns[0];
                    dsUserCheck.Tables["USERS"].PrimaryKey = UnqUsers;
                    // DirectorySearcher handles both a missing query and a plain filter;
                    // PrincipalContext is used only when an OU is given together with the flag.
                    if (StrQuery == null || !fetchUsingPrincipalContext)
                    {
                        if(StrQuery == null)
                        {
                            DSearcher.Filter = "(&(objectClass=user)(objectCategory=Person))";
                        }
                        else
                        {
                            DSearcher.Filter = StrQuery;
                        }

                        int uid = 0;
                
                        foreach (System.DirectoryServices.SearchResult sr in DSearcher.FindAll())
                        {
                            uid = uid + 1;
                            System.Data.DataRow UserCheckRow = dsUserCheck.Tables["USERS"].Rows.Find(sr.GetDirectoryEntry().Properties["SAMAccountName"].Value);
                            System.Data.DataRow drow = dtUser.NewRow();
                            // UID is a running number starting at 1 for each load, not a directory
                            // attribute.
                            drow["UID"] = uid;
                            if (UserCheckRow != null)
                            {
                                // CHECK true with CHANGE "1" marks an account already present in
                                // USERMASTER with AUTHENTICATION=1 and DELFLAG='1'.
                                drow["CHECK"] = true;
                                drow["CHANGE"] = "1";
                            }
                            else
                            {
                                drow["CHECK"] = false;
                                drow["CHANGE"] = "0";
                            }
                            drow["USERNAME"] = sr.GetDirectoryEntry().Properties["SAMAccountName"].Value;
                            drow["FULLNAME"] = sr.GetDirectoryEntry().Properties["cn"].Value;
                            drow["EMAIL"] = sr.GetDirectoryEntry().Properties["mail"].Value;
                            drow["APPRIGHT"] = "NNNNNNNNNNN";
                            drow["GID"] = "";
                            dtUser.Rows.Add(drow);
                        }
                    }
                    else
                    {
                        int uid = 0;
                        dtUser.Rows.Clear();
                        DataTable dtOUUsers = new DataTable();
                        // ADServer is passed as the PrincipalContext domain. The search box text
                        // narrows the OU listing through a wildcard on SamAccountName.
                        dtOUUsers = GetOUUserListings(ADServer, StrQuery, btnSearchMain_new1.Text);
                        for (int i = 0; i <= dtOUUsers.Rows.Count - 1; i++)
                        {
                            uid = uid + 1;
                            System.Data.DataRow drow = dtUser.NewRow();
                            System.Data.DataRow UserCheckRow = dsUserCheck.Tables["USERS"].Rows.Find(dtOUUsers.Rows[i]["USERNAME"].ToString());
                            drow["UID"] = uid;
                            if (UserCheckRow != null)
                            {
                                drow["CHECK"] = true;
                                drow["CHANGE"] = "1";
                            }
                            else
                            {
                                drow["CHECK"] = false;
                                drow["CHANGE"] = "0";
                            }
                            drow["USERNAME"] = dtOUUsers.Rows[i]["USERNAME"].ToString();
                            drow["FULLNAME"] = dtOUUsers.Rows[i]["FULLNAME"].ToString();
                            drow["EMAIL"] = dtOUUsers.Rows[i]["EMAILADDRESS"].ToString();
                            drow["APPRIGHT"] = "NNNNNNNNNNN";
                            drow["GID"] = "";
                            dtUser.Rows.Add(drow);
                        }
                    }

                    gvUsers.DataSource = dtUser;
                    // The session copy is what gvUsers_DataBinding rebinds on later grid callbacks
                    // that do not call GetADUser.
                    Session["dtUser"] = dtUser;
                    gvUsers.DataBind();
                }

                lblUserCount.Text = dtUser.Rows.Count.ToString();
                Session["usercount"] = dtUser.Rows.Count.ToString();
                DB.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
       
        /// <summary>
        /// Lists the users under the container ouName through a UserPrincipal query-by-example. On
        /// any exception it returns dtUserListing as it stands: the rows added so far, or null if
        /// the failure came before the table was created.
        /// </summary>
        public DataTable GetOUUserListings(string domain, string ouName, string searchUser = null)
        {
            try
            {
                using var ctx = new PrincipalContext(ContextType.Domain, domain, ouName);
                using var userPrincipal = new UserPrincipal(ctx);

                // searchUser is set when a specific user is searched in the OU
                if (!string.IsNullOrEmpty(searchUser)) {
                    // UserPrincipal properties act as match criteria, so "*term*" matches any
                    // account name that contains the term.
                    userPrincipal.SamAccountName = $"*{searchUser}*";
                }
                
                using var searcher = new PrincipalSearcher(userPrincipal);

                dtUserListing = new DataTable();
                dtUserListing.Columns.Add("USERNAME");
                dtUserListing.Columns.Add("FULLNAME");
                dtUserListing.Columns.Add("EMAILADDRESS");

                using var results = searcher.FindAll();
                foreach (var result in results)
                {
                    DataRow row = dtUserListing.NewRow();

                    // The LDAP attributes are read from the underlying DirectoryEntry rather than
                    // from UserPrincipal properties.
                    var ouResult = (DirectoryEntry)result.GetUnderlyingObject();


                    row["USERNAME"] = ouResult.Properties["SAMAccountName"].Value;
                    row["FULLNAME"] = ouResult.Properties["CN"].Value;
                    row["EMAILADDRESS"] = ouResult.Properties["MAIL"].Value;
                    // Each result is disposed as soon as its attributes are copied; the "using
                    // var" declarations release the searcher, query object and context when the
                    // method exits.
                    result.Dispose();


                    dtUserListing.Rows.Add(row);
                }
                dtUserListing.AcceptChanges();
                return dtUserListing;
            }
            catch (Exception)
            {
                return dtUserListing;
            }
        }
        public bool GetActiveDirectoryUser(ref DirectorySearcher mySearcher, string ADDomain)
        {
            string[] DCs = null;
            DirectoryEntry entry = new DirectoryEntry();
            // The settings are reloaded here because the entry's server, user and password come
            // from the fields, while the domain comes from the parameter.
            ADGETDATA();
            DCs = ADDomain.ToString().Split('.');
            string dc = "/";
            for (int i = 0; i <= DCs.Length - 1; i++)
            {
                dc = dc + "dc=" + DCs[i] + ",";
            }
            // Drops the trailing comma left by the loop.
            dc = dc.Substring(0, dc.Length - 1);

            entry.Path = "LDAP://" + ADServer + dc;
            entry.Username = ADUser;
            entry.Password = GalbeRio.ModMain.DecryptStringWeb(ADPassword, "");
            entry.AuthenticationType = AuthenticationTypes.Secure;

            // mySearcher is replaced before the bind test, so the caller receives the new searcher
            // even when the method returns false.
            mySearcher = new DirectorySearcher(entry);
            try
            {
                // Reading NativeObject forces the actual bind, so bad credentials or an
                // unreachable server surface here instead of during FindAll.
                object obj = entry.NativeObject;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            return true;
        }

        protected void gvUsers_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
        }

        protected void gvUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView grd = (ASPxGridView)sender;

                // The cast of a missing session entry yields null, so the grid keeps whatever data
                // source it already has.
                if (((DataTable)Session["dtUser"]) != null)
                {
                    grd.DataSource = ((DataTable)Session["dtUser"]);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
