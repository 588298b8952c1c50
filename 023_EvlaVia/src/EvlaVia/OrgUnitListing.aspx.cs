/*
 * Lists the directory's organizational units in a grid and, on a save postback, records the chosen
 * unit and returns the users in it. On the first load ADGETDATA reads the directory settings from
 * the database into fields. FillOUListings then searches the domain for units, builds a table
 * whose first row stands for the whole domain, keeps it in session "dtOUListings" and binds
 * gvUsers. Later postbacks rebind the grid from that session table in gvUsers_DataBinding. A
 * postback carrying "SAVEOU♠" stores the focused row in SERVERSETTINGS, loads that unit's users
 * through GetOUUserListings into session "dtUsers" and calls the client's CloseOUListing.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data;
using System.Web;
using DevExpress.Web;
using System.DirectoryServices;
using System.Web.UI;
using System.DirectoryServices.AccountManagement;
using DBOperation;
using System.Data.Sql;
using System.Linq;

namespace EvlaVia
{
    public partial class OrgUnitListing : System.Web.UI.Page
    {
        clsSQLDBOperation DB;
        /// <summary>
        /// Built by GetOUUserListings; as a field it lets that method's catch return whatever table
        /// exists at that point, which is null if nothing was built yet on this page instance.
        /// </summary>
        DataTable dtUserListing;
        bool ADEnable;
        /// <summary>
        /// Set by ADGETDATA from the last row it reads; a page instance lives for one request, so
        /// ADGETDATA has to run again on every request before ADDomain or ADServer are used.
        /// </summary>
        string ADDomain, ADServer, ADPort, ADUser, ADPassword;

        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin();

            if (!IsPostBack)
            {
                FillOUListings();

            }
            else
            {
                // postEventArgumentID is the page's event-argument field; only arguments
                // containing "SAVEOU♠" are handled here, and other postbacks just rebind through
                // gvUsers_DataBinding.
                if (Request[postEventArgumentID].Contains("SAVEOU♠"))
                {
                    // The focused row comes from the session table; if the domain row is picked,
                    // the distinguished name is "-1" rather than a real path.
                    string ouName = (gvUsers.GetRowValues(gvUsers.FocusedRowIndex, new string[] { "OUNAME" })).ToString();
                    string distinguishedName = (gvUsers.GetRowValues(gvUsers.FocusedRowIndex, new string[] { "DISTINGUISHEDNAME" })).ToString();

                    clsSQLDBOperation DBO = new clsSQLDBOperation(Common.GetConnStr());

                    // Stores name and distinguished name as one value separated by ♠, with single
                    // quotes doubled so they stay inside the SQL literal.
                    DBO.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL = N'" + ouName.Replace("'", "''") + "♠" + distinguishedName.Replace("'", "''") + "' WHERE TAGNAME = 'OUQUERY'");
                    DBO.closeConnection();

                    DataTable dtUsers = new DataTable();
                    ADGETDATA();
                    // ADServer goes in as the context's domain and the distinguished name as its
                    // container, so the user search is limited to that unit.
                    dtUsers = GetOUUserListings(ADServer, distinguishedName);
                    Session["dtUsers"] = dtUsers;

                    // JavaScriptStringEncode keeps quotes or backslashes in the names from
                    // breaking the quoted script arguments.
                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "CloseOUListing('" + HttpUtility.JavaScriptStringEncode(ouName) + "','" + HttpUtility.JavaScriptStringEncode(distinguishedName) + "')", true);
                }

            }
        }

        /// <summary>
        /// Reattaches the session table on each binding so grid callbacks after the first load
        /// still have data; if the session entry is gone, the data source is left unset.
        /// </summary>
        protected void gvUsers_DataBinding(object sender, EventArgs e)
        {
            try
            {
            
                ASPxGridView myGrid = (ASPxGridView)sender;
                if (Session["dtOUListings"] != null)
                {
                    myGrid.DataSource = (DataTable)Session["dtOUListings"];
                }
               
              
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }
        }

        private void FillOUListings()
        {
            try
            {
                List<string> OUs = new List<string>();

                DataTable dtOUs;

                string[] dcs  = null;
                    
                    // CHECK DOMAIN EXTENSION AND GENERATE ldaproot parameter 

                    ADGETDATA();

                // Each dot-separated part of the domain becomes one dc component, e.g.
                // "corp.example.com" gives three parts and the root "/dc=corp,dc=example,dc=com"
                // once the trailing comma is cut. If ADGETDATA failed, ADDomain is null and this
                // throws into the catch below.
                dcs = ADDomain.ToString().Split('.');
                

                string ldaproot = "/";

                for (int i = 0; i <= dcs.Length-1; i++)
                {
                    ldaproot += "dc=" + dcs[i] + ",";
                }

                ldaproot = ldaproot.Substring(0, ldaproot.Length - 1);
                    
                   

                // END CHECKING
                using (DirectoryEntry domainRoot = new DirectoryEntry("LDAP://" + ADServer + ldaproot))
                {
                    using (DirectorySearcher searcher = new DirectorySearcher(domainRoot))
                    {
                        // Subtree scope returns nested units as well as top-level ones.
                        searcher.Filter = "(&(objectClass=organizationalUnit))";
                        searcher.SearchScope = SearchScope.Subtree;
                        searcher.PropertiesToLoad.Add("distinguishedName");
                       

                        dynamic results = searcher.FindAll();

                        dtOUs = new DataTable();

                        dtOUs.Columns.Add("OUNAME");
                        dtOUs.Columns.Add("DISTINGUISHEDNAME");
                        dtOUs.Columns.Add("PATH");

                        // Extra first row for the domain itself, with "-1" as its distinguished
                        // name and an empty path, so the whole domain can be chosen.
                        DataRow drow = dtOUs.NewRow();
                        drow["OUNAME"] = ADDomain;
                        drow["DISTINGUISHEDNAME"] = "-1";
                        drow["PATH"] = "";

                        dtOUs.Rows.Add(drow);

                        foreach (SearchResult result in results)
                        {
                        
                            drow = dtOUs.NewRow();

                            string distName;
                            using (DirectoryEntry entry = result.GetDirectoryEntry())
                            {
                                // Reads the name from the bound entry, not from the search
                                // result's loaded properties.
                                drow["OUNAME"] = entry.Properties["name"].Value;

                                distName = entry.Properties["distinguishedName"].Value.ToString();
                            }

                            drow["DISTINGUISHEDNAME"] = distName;

                            // Builds a readable path by reversing the DN and skipping the dc
                            // parts. For "OU=Sales,OU=Europe,DC=corp,DC=example,DC=com" with three
                            // domain parts, indexes 3 and 4 give "Europe/" then "Sales/", trimmed
                            // to "Europe/Sales".
                            string[] paths = distName.Split(',');
                            Array.Reverse(paths);
                            distName = "";
                            for (int i = dcs.Length; i <= paths.Length - 1; i++)
                            {
                                distName = distName + paths[i].ToString().Replace("OU=", "") + "/";
                            }

                            drow["PATH"] = distName.ToString().Remove(distName.Length - 1);

                            dtOUs.Rows.Add(drow);
                        }

                        results.Dispose();
                        searcher.Dispose();
                        dtOUs.AcceptChanges();
                        // Kept in session so gvUsers_DataBinding can rebind on later postbacks
                        // without searching the directory again.
                        Session["dtOUListings"] = dtOUs;
                        gvUsers.DataSource = dtOUs;
                        gvUsers.DataBind();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Fills the directory settings fields from the rows GETADSETTINGSDATA returns. With no
        /// rows the fields keep their values, and with several rows the last one wins. ADENABLED
        /// must read as "True" or "False" (case ignored), or Convert.ToBoolean throws and the error
        /// is displayed.
        /// </summary>
        public void ADGETDATA()
        {
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DataTable dt = new DataTable();

                dt = DB.cmdDataTable("GETADSETTINGSDATA");
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    ADEnable = Convert.ToBoolean(dt.Rows[i]["ADENABLED"].ToString());
                    ADDomain = dt.Rows[i]["ADDOMAIN"].ToString();
                    ADServer = dt.Rows[i]["ADSERVER"].ToString();
                    ADPort = dt.Rows[i]["ADPORT"].ToString();
                    ADUser = dt.Rows[i]["ADUSER"].ToString();
                    ADPassword = dt.Rows[i]["ADPASSWORD"].ToString();
                }
                DB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Lists the users under one container as USERNAME, FULLNAME and EMAILADDRESS rows,
        /// matching all users when searchUser is null or empty. Any exception is swallowed and the
        /// current dtUserListing, which may be partial or null, is returned.
        /// </summary>
        public DataTable GetOUUserListings(string domain, string ouName, string searchUser = null)
        {
            try
            {
                using (PrincipalContext ctx = new PrincipalContext(ContextType.Domain, domain, ouName))
                using (UserPrincipal qbeUser = new UserPrincipal(ctx))
                {


                ///this is for search
                if (!string.IsNullOrEmpty(searchUser))
                {
                    // Wildcards on both sides make this a contains match, e.g. "ann" becomes
                    // "*ann*".
                    qbeUser.SamAccountName = "*" + searchUser + "*";
                }
                PrincipalSearcher pS = new PrincipalSearcher(qbeUser);
                dtUserListing = new DataTable();
                dtUserListing.Columns.Add("USERNAME");
                dtUserListing.Columns.Add("FULLNAME");
                dtUserListing.Columns.Add("EMAILADDRESS");
                DataRow dr;
                DirectoryEntry de;

                using (pS)
                using (PrincipalSearchResult<Principal> results = pS.FindAll())
                foreach (var found in results)
                {
                    using (found)
                    {
                        dr = dtUserListing.NewRow();
                        // For a domain context the underlying object is a DirectoryEntry, which
                        // gives the raw SAMAccountName, CN and MAIL values.
                        de = (found.GetUnderlyingObject() as DirectoryEntry);

                        dr["USERNAME"] = de.Properties["SAMAccountName"].Value;
                        dr["FULLNAME"] = de.Properties["CN"].Value;
                        dr["EMAILADDRESS"] = de.Properties["MAIL"].Value;
                        dtUserListing.Rows.Add(dr);
                    }
                }




                dtUserListing.AcceptChanges();
                return dtUserListing;
                }
            }
            catch (Exception)
            {
                return dtUserListing;
            }
        }

        /// <summary>
        /// Puts each non-null cell value into a title attribute, so the full text shows on hover.
        /// </summary>
        protected void gvUsers_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                if (e.CellValue != null)
                {
                    e.Cell.Attributes.Add("title", e.CellValue.ToString());
                }
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }
        }
    }
}
