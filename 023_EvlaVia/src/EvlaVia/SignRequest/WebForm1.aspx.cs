/*
 * Serves the landing page for one recipient of a signing request, named by tokenid and subtokenid
 * in the query string. On first load it fills the company footer and reads a ♠-separated status
 * from Checkifpswdreqd. It then either sends the browser to Success.aspx or shows the request's
 * full name, message, recipient name and file list. A LOGIN postback checks the typed password
 * against Checkifpswdvalid's answer, and either opens Sign.html or rebuilds the file list from
 * ViewState and alerts. Static page methods pass client script calls on to clsSignRequest, and
 * ExecuteSignature also looks up the next recipient's name after a successful signature.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using DevExpress.Web;
using System.Collections;
using DevExpress.Utils;
using System.Web.Configuration;
using System.Data.Odbc;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.Services;
using Newtonsoft.Json;
using EvlaVia;
using EvlaVia.Classes;
namespace EvlaVia.SignRequest
{
    public class WebForm1 : System.Web.UI.Page
    {
        /// <summary>
        /// The page object is created anew for each request, so these fields hold values only
        /// within one request and are read again from Request on postback.
        /// </summary>
        bool blnpswdrqd, blnIsExpired;
        string tokenid, subtokenid, SignStatus;
        string recp_order, IsVoided;
        protected HtmlForm form1;
        protected HtmlGenericControl maincontainer;
        protected HtmlGenericControl username;
        protected HtmlGenericControl RecpName;
        protected HtmlGenericControl docnames;
        protected HtmlGenericControl divMessage;
        protected System.Web.UI.WebControls.TextBox _message1;
        protected HtmlGenericControl divpswd;
        protected ASPxTextBox ASPxTextBox1;
        protected HtmlButton btnLogin;
        protected HtmlGenericControl idSignReqnotsup;
        protected HtmlGenericControl compfooter;
        protected void Page_Load(object sender, EventArgs e)
        {
            string ua = Request.UserAgent.ToLower();
            try
            {
                if (!IsPostBack)
                {
                    // This runs before the tokenid check, so the footer is filled even when no
                    // token is given.
                    SetLicenseDetails();

                    if (Request["tokenid"] == null)
                    {
                        return;
                    }
                    tokenid = Request["tokenid"].ToString();
                    if (Request["subtokenid"] == null)
                    { subtokenid = ""; }
                    else
                    { subtokenid = Request["subtokenid"].ToString(); }
                    // A missing or empty subtokenid replaces the page with Success.aspx using
                    // nextrecp=-1, and the token is URL-encoded into the address.
                    if (subtokenid == "")
                    {
                        string log = "window.open('Success.aspx?nextrecp=-1&tokenid=" + System.Web.HttpUtility.UrlEncode(tokenid) + "', '_self')";
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", log, true);
                        return;
                    }
                    // The answer is split on ♠ into five fields in the order password required,
                    // expired, sign status, recipient order and voided status. For example, a
                    // second field of "True" sends the browser to the expired page.
                    // Convert.ToBoolean accepts True or False in any letter case, and fewer than
                    // five fields throw into the outer catch.
                    string[] data = Checkifpswdreqd(tokenid, subtokenid).Split(Convert.ToChar("♠"));
                    blnpswdrqd = Convert.ToBoolean(data[0]);
                    blnIsExpired = Convert.ToBoolean(data[1]);
                    SignStatus = data[2];
                    recp_order = data[3];
                    IsVoided = data[4];
                    // The expired or voided check comes before the signed check, so a request that
                    // is both expired and signed is shown as expired.
                    if (blnIsExpired == true || IsVoided == "3")
                    {
                        string log1 = "window.open('Success.aspx?nextrecp=expired&tokenid=" + System.Web.HttpUtility.UrlEncode(tokenid) + "&subtokenid=" + System.Web.HttpUtility.UrlEncode(subtokenid) + "', '_self')";
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", log1, true);
                        return;
                    }
                    if (SignStatus == "3")
                    {
                        string log1 = "window.open('Success.aspx?nextrecp=signed&tokenid=" + System.Web.HttpUtility.UrlEncode(tokenid) + "&subtokenid=" + System.Web.HttpUtility.UrlEncode(subtokenid) + "', '_self')";
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", log1, true);
                        return;
                    }
                    // The result is read as three tables: the request row with FULLNAME, MESSAGE
                    // and REQPSWD, then recipients, then files. Tables 1 and 2 are read only when
                    // table 0 has a row.
                    DataSet ds = clsSignRequest.sign_getalldetails(tokenid);
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        username.InnerText = ds.Tables[0].Rows[0]["FULLNAME"].ToString();
                        if (ds.Tables[0].Rows[0]["MESSAGE"].ToString() == "")
                        {
                            divMessage.Style["display"] = "none";
                        }
                        else
                        {
                            divMessage.Style["display"] = "block";
                            // The stored message marks line breaks as <br/>, and these become real
                            // newlines for the text box.
                            _message1.Text = ds.Tables[0].Rows[0]["MESSAGE"].ToString().Replace("<br/>", Environment.NewLine);
                        }
                        // Only the exact string "False" hides the password box; any other value,
                        // including an empty one, shows it.
                        if (ds.Tables[0].Rows[0]["REQPSWD"].ToString() == "False")
                        {
                            divpswd.Style["display"] = "none";
                        }
                        else
                        { divpswd.Style["display"] = "block"; }
                        if (ds.Tables[1].Rows.Count > 0)
                        {
                            for (int i = 0; i < ds.Tables[1].Rows.Count; i++)
                            {
                                // Only the row whose SUBTOKENID equals this request's sub token
                                // sets the name, and if several rows match, the last one wins.
                                if (ds.Tables[1].Rows[i]["SUBTOKENID"].ToString() == subtokenid)
                                {
                                    string RecpName = "";
                                    // The last space-separated word is dropped and the others are
                                    // joined with no space, so "A B C" gives "AB". A one-word name
                                    // is kept whole.
                                    string[] name = ds.Tables[1].Rows[i]["RECIPIENTNAME"].ToString().Split(Convert.ToChar(" "));
                                    if (name.Length > 1)
                                    {
                                        for (int k = 0; k <= name.Length - 2; k++)
                                        {
                                            RecpName = RecpName + name[k];
                                        }
                                    }
                                    else
                                    {
                                        RecpName = ds.Tables[1].Rows[i]["RECIPIENTNAME"].ToString();
                                    }
                                    
                                    // The local string RecpName hides the control of the same
                                    // name, so the control is reached through this.
                                    this.RecpName.InnerText = RecpName + ", ";
                                }
                            }
                        }
                        if (ds.Tables[2].Rows.Count > 0)
                        {
                            for (int i = 0; i < ds.Tables[2].Rows.Count; i++)
                            {
                                // Each file name becomes an li element under docnames, in the
                                // order the rows arrive.
                                HtmlGenericControl list_item = new HtmlGenericControl("li");
                                list_item.InnerText = ds.Tables[2].Rows[i]["FILENAME"].ToString();
                                docnames.Controls.Add(list_item);
                            }
                            // Controls added in code are not rebuilt on postback, so the table is
                            // cached here for the failed-password branch to rebuild the list.
                            ViewState["DOCS"] = ds.Tables[2];
                            // A single file is shown without a list bullet.
                            if (ds.Tables[2].Rows.Count == 1)
                            { docnames.Style["list-style-type"] = "none"; }
                            docnames.Style["overflow"] = "hidden";
                            docnames.Style["text-overflow"] = "ellipse";
                            docnames.Style["white-space"] = "nowrap";
                        }
                    }
                }
                else
                {
                    // Only LOGIN postbacks are handled. The argument has the form LOGIN♠value, and
                    // the part after the first ♠ is passed as Checkifpswdvalid's third argument.
                    if (Request[postEventArgumentID].ToString().StartsWith("LOGIN"))
                    {
                        tokenid = Request["tokenid"].ToString();
                        subtokenid = Request["subtokenid"].ToString();
                        string val = Request[postEventArgumentID].ToString().Split('♠')[1];
                        string[] data = Checkifpswdvalid(tokenid, subtokenid, val).Split(Convert.ToChar("♠"));
                        // An empty first field opens the signing page without comparing the typed
                        // text. Otherwise the typed text must equal that field exactly, including
                        // letter case.
                        if (data[0] == "")
                        {
                            // This calls the client function loadsignhtml with the Sign.html
                            // address and both URL-encoded tokens.
                            string login = "loadsignhtml('Sign.html?tokenid=" + System.Web.HttpUtility.UrlEncode(tokenid) + "&subtokenid=" + System.Web.HttpUtility.UrlEncode(subtokenid) + "')";
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", login, true);
                            return;
                        }
                        if (ASPxTextBox1.Text == data[0])
                        {
                            string login = "loadsignhtml('Sign.html?tokenid=" + System.Web.HttpUtility.UrlEncode(tokenid) + "&subtokenid=" + System.Web.HttpUtility.UrlEncode(subtokenid) + "')";
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", login, true);
                            return;
                        }
                        else
                        {
                            // This relies on the first load having cached DOCS; if the request had
                            // no files or no request row, dt is null and the loop throws into the
                            // catch.
                            DataTable dt = (DataTable)ViewState["DOCS"];
                            for (int i = 0; i < dt.Rows.Count; i++)
                            {
                                HtmlGenericControl list_item = new HtmlGenericControl("li");
                                list_item.InnerText = dt.Rows[i]["FILENAME"].ToString();
                                docnames.Controls.Add(list_item);
                            }
                            if (dt.Rows.Count == 1)
                            { docnames.Style["list-style-type"] = "none"; }
                            docnames.Style["overflow"] = "hidden";
                            docnames.Style["text-overflow"] = "ellipse";
                            docnames.Style["white-space"] = "nowrap";
                            // The list is rebuilt first so the page still shows the documents
                            // after the alert.
                            string login = "alert('Invalid password!')";
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", login, true);
                        }
                    }
                   
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void SetLicenseDetails()
        {
            // COMPANYNAME is read as a scalar and put into the footer's markup with string.Format.
            // The markup therefore needs a {0} placeholder, and any other literal braces in it
            // must be doubled or Format throws. This method has no catch, so errors reach
            // Page_Load's catch.
            DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objSQLDB.OpenConnection();

            string strsql = "SELECT COMPANYNAME FROM SETTING";
            string comp_name = objSQLDB.cmdExecuteScalar(strsql).ToString();
            string comp_name_html = compfooter.InnerHtml;
            compfooter.InnerHtml = string.Format(comp_name_html, comp_name);

            objSQLDB.closeConnection();
            objSQLDB.Dispose();
        }
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox ed = sender as ASPxTextBox;
                // On client init the editor is given the server-side text again.
                // JavaScriptStringEncode escapes the text so it stays inside the single-quoted
                // script string.
                ed.ClientSideEvents.Init = "function(s, e) {s.SetText('" + System.Web.HttpUtility.JavaScriptStringEncode(ed.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Like the other WebMethod members below, this is called from client script, runs without
        /// session state and returns clsSignRequest's answer unchanged.
        /// </summary>
        [WebMethod(EnableSession = false)]
        public static string getlicense()
        {
            return clsSignRequest.getlicense();
        }

        [WebMethod(EnableSession = false)]
        public static string getfilelist(string val, string subtokenid, string device)
        {
            return clsSignRequest.getfilelist(val, subtokenid, device);
        }

        [WebMethod(EnableSession = false)]
        public static string GetRecp_Order(string tid, string sid)
        {
            return clsSignRequest.GetRecp_Order(tid, sid);
        }

        /// <summary>
        /// Page_Load also calls this method directly to read the ♠-separated status on first load.
        /// </summary>
        [WebMethod(EnableSession = false)]
        public static string Checkifpswdreqd(string val, string subtokenid)
        {
            return clsSignRequest.Checkifpswdreqd(val, subtokenid);
        }
        
        // the LOGIN postback's own check (its answer holds the request's password): no page method, as no client may read it
        public static string Checkifpswdvalid(string val, string subtokenid, string device)
        {
            return clsSignRequest.Checkifpswdvalid(val, subtokenid, device);
        }

        [WebMethod(EnableSession = false)]
        public static string GetUserData(string val, string subtokenid)
        {
            return clsSignRequest.GetUserData(val, subtokenid);
        }

        [WebMethod(EnableSession = false)]
        public static string SaveSignaturetoDB(Object strparam, Object images)
        {
            return clsSignRequest.SaveSignaturetoDB(strparam, images);

        }

        [WebMethod(EnableSession = false)]
        public static void ClearSignData(string val, string subtokenid)
        {
            clsSignRequest.ClearSignData(val, subtokenid);
        }
                
        /// <summary>
        /// Unlike the other page methods, this one turns any exception into the string "-1" after
        /// showing the error.
        /// </summary>
        [WebMethod(EnableSession = false)]
        public static string AddSignReqEvent(string tokenid, string subtokenid, string fileid, string device)
        {
            try
            {
                return clsSignRequest.AddSignReqEvent(tokenid, subtokenid, fileid, device);
            }
            catch (Exception ex)
            { 
                Common.Error_Display(ex);
                return "-1";
            }
        }


        [WebMethod(EnableSession = false)]
        public static string ExecuteSignature(Object SID, Object images, string fid, string subtokenid, string tokenid, string device)
        {
            // The database lookup runs only after a successful signature; a failed one returns
            // "false♠-1" without opening a connection.
            if (clsSignRequest.ExecuteSignature(SID, images, fid, subtokenid, tokenid, device) == true)
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objSQLDB.OpenConnection();
                string nextsubid = "";
                ArrayList arlfields = new ArrayList();
                ArrayList arlvalues = new ArrayList();
                ArrayList arlconditions = new ArrayList();
                ArrayList arloutParams = new ArrayList();
                ArrayList arlOutTypes = new ArrayList();
                ArrayList arlOutValues = new ArrayList();
                // The list entries are parallel by index: TOKENID carries the token, and
                // SUBTOKENID_RECP is sent as DBNull. Each gets an NVarChar type and the length 255
                // from arlOutValues.
                arlfields.Add("TOKENID");
                arlvalues.Add(tokenid);
                arlconditions.Add(1);
                arlOutTypes.Add(SqlDbType.NVarChar);
                arlOutValues.Add(255);

                arlfields.Add("SUBTOKENID_RECP");
                arlvalues.Add(DBNull.Value);
                arlconditions.Add(2);
                arlOutTypes.Add(SqlDbType.NVarChar);
                arlOutValues.Add(255);

                objSQLDB.storeProcedureScalar("SIGNREQUEST_CURRENTRECP", arlfields, arlvalues, arlconditions,
                                              ref arloutParams, arlOutTypes, arlOutValues);
                // The first entry that the procedure call fills into arloutParams is read as the
                // current recipient's sub token.
                nextsubid = arloutParams[0].ToString();
                
                // Single quotes in the sub token are doubled so the value stays inside the SQL
                // string literal.
                string query = "SELECT RECIPIENTNAME FROM SIGNREQUEST_RECIPIENTS WHERE SUBTOKENID='" + nextsubid.Replace("'", "''") + "'";
                string nextRecp = objSQLDB.cmdExecuteScalar(query).ToString();
                objSQLDB.closeConnection();
                objSQLDB.Dispose();
                // The caller gets "true", then ♠, then the recipient name, so a result starting
                // with true always has a second field.
                return "true♠" + nextRecp;
                
               
            }
            else
            {
                return "false♠-1";
            }
        }

        [WebMethod(EnableSession = false)]
        public static string GetDtFiles(string val)
        {
            return clsSignRequest.GetDtFiles(val);
        }
    }
}
