/*
 * Lets a signed-in user create, edit or resend a request link: a token plus a set of rules
 * (destination folder, optional password, expiry, file size, file count and extension limits,
 * users to notify, e-mail recipients, subject and message) held in a RequestLink object. On the
 * first load the MODE query value picks the path: "N" gets a new token from the database, while
 * "E" and "R" reload an existing link by TOKENID. "R" also locks and hides the settings. The
 * RequestLink lives in Session["OBJRL"] and the notify list lives as a DataTable in
 * ViewState["dtUser"], so both survive postbacks. Later postbacks are routed by the event
 * argument: "AddUser" and "RemoveItem" rebuild the notify list, and "SHARE##" runs PerformSave,
 * which copies the form into the session object and saves it inside a transaction.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Threading;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.IO;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class CreateRequestLink : System.Web.UI.Page
    {
        /// <summary>
        /// Page fields are not kept between requests. objDB is created again in Page_Load and in
        /// PerformSave, and TokenID and OpMode are set only on the first load.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        private string appPath;
        private string OpMode;        
        private string TokenID;
        /// <summary>
        /// Also placed in Session["OBJRL"]. PerformSave reads and fills the session copy, not this
        /// field, which is null on postbacks.
        /// </summary>
        protected JalraVex.MelranexRequestLink.RequestLink objRequestLink;

        /// <summary>
        /// Sets the thread culture and UI culture from the LNCulture app setting before controls
        /// are loaded. Later number parsing, such as Convert.ToDecimal in PerformSave, therefore
        /// follows that culture. If the setting is missing, ToString on null throws.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Copies the configured "maxsize" value into a hidden field on every request, postbacks
        /// included, so it is always rendered into the page.
        /// </summary>
        protected override void OnPreInit(EventArgs e)
        {
            hdnMaxFileSize.Value = ConfigurationManager.AppSettings["maxsize"];
        }

        /// <summary>
        /// Sets up the form on the first load and handles the three kinds of postback. Any
        /// exception is shown through Common.Error_Display, and the connection is closed if one was
        /// created.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if ((!IsPostBack))
                {
                    // An absent TOKENID becomes an empty string. Only ReopenRequestLink uses it.
                    TokenID = string.IsNullOrEmpty(Request["TOKENID"]) ? "" : Request["TOKENID"].ToString().Trim();
                    // Expected values are "N", "E" or "R". Any other value skips both branches
                    // below, but the e-mail list and link text are still built.
                    OpMode = Request["MODE"].ToString().Trim();
                    AttachNotifyUser.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachNotifyUser.AllowDelete = true;
                    AttachNotifyUser.ShowLinkButton = true;
                    AttachNotifyUser.UserControlMode = UCAttachment.BrowseMode.Users;
                    // ShowOnlyInitiator is assigned twice. The later assignment, false, is the one
                    // that holds.
                    AttachNotifyUser.ShowOnlyInitiator = true;
                    AttachNotifyUser.IsTriggeredByUser = true;
                    AttachNotifyUser.ShowOnlyInitiator = false;
                    AttachNotifyUser.ShowWorkflowUser = false;

                    // One connection serves the whole first load, including ReopenRequestLink's
                    // lookups. It is closed at the end of the block, or in the catch if something
                    // throws.
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    if (OpMode == "N")
                    {
                        hdnAlloweditNotify.Value = "TRUE";
                        // A new link defaults to expire 30 days from now. The earliest selectable
                        // date is yesterday, so a link created at 10:00 on day D defaults to D+30
                        // at 10:00 with a minimum of D-1.
                        dtExpiry.Date = System.DateTime.Now.AddDays(30);
                        dtExpiry.MinDate = System.DateTime.Now.AddDays(-1);
                        // The token comes from a database scalar function. It is kept in a hidden
                        // field so PerformSave can read it on the SHARE postback.
                        hdnTokenID.Value = objDB.cmdExecuteScalar("SELECT DBO.SHARE_GETTOKENID()", false).ToString();
                        objRequestLink = new JalraVex.MelranexRequestLink.RequestLink();
                        Session["OBJRL"] = objRequestLink;
                        string fid = string.IsNullOrEmpty(Request["LOC"]) ? "" : Request["LOC"].ToString().Trim();

                        HDNFFID.Value = fid;
                        // Common.GetPath returns text with '>' separators, and the second segment
                        // is used as the location. If it returned "x>Docs\Plans", the location
                        // would be "Docs\Plans" and the title "Plans". Text with no '>' throws on
                        // index 1 and goes to the catch.
                        string ffid = Common.GetPath(fid.Trim(), "N");
                        btnLocation.Text = ffid.Split('>')[1];
                        txtTitle.Text = Path.GetFileName(ffid.Split('>')[1]);
                        txtSubject.Text = string.Format(Resources.Resource.ReqPage_Subject, Path.GetFileName(ffid.Split('>')[1]));

                        // Clearing ViewState makes AddUsers build a new table, so the current user
                        // becomes the only initial notify entry. AddUsers adds a row only for IDs
                        // starting with WR, UR or GR.
                        ViewState["dtUser"] = null;
                        string UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID.Replace("'", "''") + "'", false);
                        AddUsers(clsAppSetting.ApplicationSetting.UserID, UserName);
                        // The table is bound to the attachment control, and the UpdatePanel is
                        // refreshed so the partial render shows it.
                        AttachNotifyUser.AssignDatasource = (DataTable)ViewState["dtUser"];
                        var ListUser = AttachNotifyUser.GetItemList;
                        var item = AttachNotifyUser.ShowWorkflowUser;
                        var item1 = AttachNotifyUser.IsTriggeredByUser;
                        var item2 = AttachNotifyUser.ShowOnlyInitiator;
                        upNotifyUser.Update();

                    }
                    else if (OpMode == "R" || OpMode=="E")
                    {
                        // Loads the existing link by TokenID. It must run while objDB is still
                        // open, because it queries user and group names through it.
                        ReopenRequestLink(OpMode);
                    }
                    // Rows are those owned by the current user or with VISIBILITY 0. ROW_NUMBER
                    // partitioned by EMAILID keeps one row per address (RN=1), so an address
                    // stored by several users appears once. The token box shows ENAME and posts
                    // EMAILID.
                    DataTable dt = objDB.cmdDataTable("SELECT * FROM (SELECT  EMAILID,ENAME,USERID,ROW_NUMBER() OVER (PARTITION BY EMAILID ORDER BY EMAILID) as RN FROM EMAILCOLLECTION WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID.Replace("'", "''") + "' OR VISIBILITY =0) AS E WHERE E.RN=1");
                    tknEmail.TextField = "ENAME";
                    tknEmail.ValueField = "EMAILID";
                    tknEmail.DataSource = dt;
                    tknEmail.DataBind();
                    // The shareable URL is the WEBHOST server setting plus
                    // "/requestlink.aspx?tokenid=" plus the token. In modes E and R, hdnTokenID
                    // was already set by ReopenRequestLink.
                    string HostName = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                    txtTokenID.Text = HostName + "/requestlink.aspx?tokenid=" + hdnTokenID.Value;
                    objDB.closeConnection();
                }
                else
                {
                    // postEventArgumentID is the page's "__EVENTARGUMENT" key, and the command is
                    // found by searching its text. A postback without that argument makes Contains
                    // throw on null, which the catch reports.
                    if (Request[postEventArgumentID].Contains("AddUser"))
                    {
                        // The argument has "::"-separated parts: command, comma-separated IDs,
                        // names, paths, then a target, e.g.
                        // "AddUser::UR1,GR2::N1,N2::p1,p2::NOTIFYUSER". Because ViewState is
                        // cleared first, the posted IDs replace the previous list rather than
                        // extend it.
                        ViewState["dtUser"] = null;
                        string[] idList = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] NameList = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] pathList = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                        string isCheckout = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];
                        for (int i = 0; i < idList.Length; i++)
                        {
                            // Names are matched to IDs by position. A name list shorter than the
                            // ID list throws IndexOutOfRangeException, which goes to the catch.
                            AddUsers(idList[i].Trim(), NameList[i].Trim());
                        }
                        // Only the NOTIFYUSER target rebinds the control. For other targets the
                        // table is rebuilt in ViewState but not shown.
                        if (isCheckout == "NOTIFYUSER")
                        {
                            AttachNotifyUser.AssignDatasource = (DataTable)ViewState["dtUser"];
                            var ListUser = AttachNotifyUser.GetItemList;
                            var item = AttachNotifyUser.ShowWorkflowUser;
                            var item1 = AttachNotifyUser.IsTriggeredByUser;
                            var item2 = AttachNotifyUser.ShowOnlyInitiator;
                            upNotifyUser.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("RemoveItem"))
                    {
                        ViewState["dtUser"] = null;
                        // The argument has "##"-separated parts: command, source and the ID to
                        // remove. The rows come from the control's current item source rather than
                        // from ViewState.
                        string isSource = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                        string FileID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];
                        if (isSource.ToString() == "NOTIFYUSER")
                        {
                            DataTable dt = AttachNotifyUser.getItemSource;
                            RemoveUser(FileID, dt);
                            AttachNotifyUser.AssignDatasource = (DataTable)ViewState["dtUser"];
                            var item = AttachNotifyUser.GetItemList;
                            var item1 = AttachNotifyUser.ShowWorkflowUser;
                            var item2 = AttachNotifyUser.IsTriggeredByUser;
                            var item3 = AttachNotifyUser.ShowOnlyInitiator;
                            upNotifyUser.Update();
                        }
                    }

                    else if (Request[postEventArgumentID].StartsWith("SHARE##"))
                    {
                        // On a successful save a client script block calls CloseRequestWindow().
                        // On failure the page stays open, and any error is shown by PerformSave.
                        if (PerformSave())
                        {
                            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "CloseRequestWindow();", true);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                if (objDB != null) objDB.closeConnection();
            }
        }
        /// <summary>
        /// Copies every form value into the session RequestLink and calls SaveRequestLink with a
        /// mode matching MODE. It opens its own connection and starts a transaction when none is
        /// active. It commits and returns true only when the save succeeds and this call owns the
        /// transaction; otherwise it rolls back and returns false. If the session object is gone,
        /// the cast result is null and the first assignment throws. No transaction has been started
        /// at that point, so the catch only reports the error.
        /// </summary>
        private bool PerformSave()
        {
            Boolean istran = false;
            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            try
            {
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).TOKENID = hdnTokenID.Value;
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).LOCATIONPATH = btnLocation.Text;
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).DESTFOLDERID = HDNFFID.Value;
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIRESENDER = chkReqRecInfo.Checked;
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIREPASSWORD = chkPassword.Checked;
                // Options that are switched off are written as null or 0. Unchecking a box
                // therefore clears the stored password, expiry, size, count or extension list
                // instead of keeping the old value.
                if (chkPassword.Checked)
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).PASSWORD = txtPassword.Text.Trim();
                }
                else
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).PASSWORD = null;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIREEXPIRY = chkExpiry.Checked;
                if (chkExpiry.Checked)
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).EXPIRYDATE = dtExpiry.Date;
                }
                else
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).EXPIRYDATE = null;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).SUBJECT = txtSubject.Text.Trim();
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).MESSAGE = txtMessage.Text.Trim();
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).EMAILEDTO = tknEmail.Value.ToString();
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).CREATEDBY = clsAppSetting.ApplicationSetting.UserID;
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIREFILESIZE = chkMaxFileSize.Checked;
                // The size is parsed with the culture set in InitializeCulture. Empty or
                // non-numeric text throws FormatException, and the catch turns that into a false
                // result.
                if (chkMaxFileSize.Checked)
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).FILESIZE = Convert.ToDecimal(txtMaxFileSize.Text.Trim());
                }
                else
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).FILESIZE = 0;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIREFILECOUNT = chkMaxFileCount.Checked;
                // Text that is not an integer throws FormatException, and a value outside Int32
                // range throws OverflowException. Both end in the catch with a false result.
                if (chkMaxFileCount.Checked)
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).FILECOUNT = Convert.ToInt32(txtMaxFileCount.Text.Trim());
                }
                else
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).FILECOUNT = 0;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).REQUIREEXTENSION = chkAllowExt.Checked;
                if (chkAllowExt.Checked)
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).EXTENSIONS = txtAllowExt.Text.Trim();
                }
                else
                {
                    ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).EXTENSIONS = null;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).TITLE = txtTitle.Text.Trim();
                ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).NOTIFYUSERS = AttachNotifyUser.GetItemList;

                // The transaction is started only if the connection has none, and istran records
                // whether this call owns it, so commit and rollback happen only for a transaction
                // begun here.
                if (!(objDB.blnTran))
                {
                    objDB.BeginTran();
                    istran = true;
                }
                bool isvalid = false;

                JalraVex.MelranexRequestLink.RequestLink ObjSource = (JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"];
                // MODE is read from the query string again because the OpMode field is empty on
                // postbacks. An unknown mode leaves isvalid false, which leads to rollback and
                // false.
                switch (Request["MODE"].ToString())
                {
                    case "N":
                        // ObjSource refers to the same session object the method is called on and
                        // is passed by ref.
                        isvalid = ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).SaveRequestLink(JalraVex.RequestSaveMode.Insert, ref ObjSource);
                        break;
                    case "E":
                        isvalid = ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).SaveRequestLink(JalraVex.RequestSaveMode.Update, ref ObjSource);
                        break;
                    case "R":
                        isvalid = ((JalraVex.MelranexRequestLink.RequestLink)Session["OBJRL"]).SaveRequestLink(JalraVex.RequestSaveMode.Resend, ref ObjSource);
                        break;
                }
                if (isvalid)
                {
                    if (istran && objDB.blnTran == true)
                    {
                        objDB.CommitTran();
                        return true;
                    }
                }
                else
                {
                    if (istran && objDB.blnTran == true)
                    {
                        objDB.RollbackTran();
                        return false;
                    }
                }
                // Reached when this call does not own an open transaction, whether the save
                // succeeded or not.
                return false;
            }
            catch (Exception ex)
            {
                if (istran && objDB.blnTran == true)
                {
                    objDB.RollbackTran();
                }
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // Runs on every path, including the returns inside the try, so the connection
                // opened at the top is always closed.
                objDB.closeConnection();
            }

        }

        /// <summary>
        /// Writes the server-side text into the box's client Init handler, so the client sets that
        /// text again when it initialises. JavaScriptStringEncode escapes quotes and backslashes so
        /// the text cannot end the script string literal.
        /// </summary>
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox txt = sender as ASPxTextBox;
                txt.ClientSideEvents.Init = "function(s, e) {s.SetText('" + HttpUtility.JavaScriptStringEncode(txt.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Loads the link named by TokenID, stores it in the session and fills the form from it.
        /// Mode "R" disables the settings controls and hides rows tr1 to tr9. Mode "E" enables
        /// them. txtSubject, txtMessage and tknEmail are not enabled or disabled here. An exception
        /// part way through leaves the remaining fields unfilled.
        /// </summary>
        private void ReopenRequestLink(string mode)
        {
            try
            {
                hdnTokenID.Value = TokenID;
                objRequestLink = new JalraVex.MelranexRequestLink.RequestLink(TokenID);
                Session["OBJRL"] = objRequestLink;
                if (mode == "R")
                {
                    chkReqRecInfo.ClientEnabled = false;
                    chkExpiry.ClientEnabled = false;
                    chkPassword.ClientEnabled = false;
                    txtPassword.ClientEnabled = false;
                    dtExpiry.ClientEnabled = false;
                    chkAllowExt.ClientEnabled = false;
                    chkMaxFileCount.ClientEnabled = false;
                    chkMaxFileSize.ClientEnabled = false;
                    txtAllowExt.ClientEnabled = false;
                    txtMaxFileCount.ClientEnabled = false;
                    txtMaxFileSize.ClientEnabled = false;
                    txtTitle.ClientEnabled = false;
                    AttachNotifyUser.AllowDelete = false;
                    AttachNotifyUser.ShowLinkButton = false;
                    btnLocation.ClientEnabled = false;
                    hdnAlloweditNotify.Value = "FALSE";
                    tr1.Style["display"] = "none";
                    tr2.Style["display"] = "none";
                    tr3.Style["display"] = "none";
                    tr4.Style["display"] = "none";
                    tr5.Style["display"] = "none";
                    tr6.Style["display"] = "none";
                    tr7.Style["display"] = "none";
                    tr8.Style["display"] = "none";
                    tr9.Style["display"] = "none";

                }
                else if (mode == "E")
                {
                    chkReqRecInfo.ClientEnabled = true;
                    chkExpiry.ClientEnabled = true;
                    chkPassword.ClientEnabled = true;
                    txtPassword.ClientEnabled = true;
                    dtExpiry.ClientEnabled = true;
                    chkAllowExt.ClientEnabled = true;
                    chkMaxFileCount.ClientEnabled = true;
                    chkMaxFileSize.ClientEnabled = true;
                    txtAllowExt.ClientEnabled = true;
                    txtMaxFileCount.ClientEnabled = true;
                    txtMaxFileSize.ClientEnabled = true;
                    txtTitle.ClientEnabled = true;
                    AttachNotifyUser.AllowDelete = true;
                    AttachNotifyUser.ShowLinkButton = true;
                    btnLocation.ClientEnabled = true;
                    hdnAlloweditNotify.Value = "TRUE";

                }
                chkReqRecInfo.Checked = objRequestLink.REQUIRESENDER;
                chkExpiry.Checked = objRequestLink.REQUIREEXPIRY;
                chkPassword.Checked = objRequestLink.REQUIREPASSWORD;
                chkAllowExt.Checked = objRequestLink.REQUIREEXTENSION;
                chkMaxFileCount.Checked = objRequestLink.REQUIREFILECOUNT;
                chkMaxFileSize.Checked = objRequestLink.REQUIREFILESIZE;

                // Each option's input control is shown only when its checkbox is set, and its
                // stored value is copied in only in that case.
                if (chkPassword.Checked)
                {
                    txtPassword.ClientVisible = true;
                    txtPassword.Text = objRequestLink.PASSWORD;
                }
                else
                {
                    txtPassword.ClientVisible = false;
                }
                if (chkExpiry.Checked)
                {
                    dtExpiry.ClientVisible = true;
                    dtExpiry.Value = objRequestLink.EXPIRYDATE;
                }
                else
                {
                    dtExpiry.ClientVisible = false;
                }
                // Sets the earliest selectable expiry date. With no stored expiry, the default is
                // 30 days ahead with a minimum of yesterday. A future expiry also gets a minimum
                // of yesterday. A past expiry becomes its own minimum, so an expiry that lapsed
                // five days ago is still within range. This runs even when the expiry box is
                // unchecked.
                if (objRequestLink.EXPIRYDATE == null)
                {
                    dtExpiry.Value = System.DateTime.Now.AddDays(30);
                    dtExpiry.MinDate = System.DateTime.Now.AddDays(-1);
                }
                else
                {
                    if (System.DateTime.Now <= objRequestLink.EXPIRYDATE)
                    {
                        dtExpiry.MinDate = System.DateTime.Now.AddDays(-1);
                    }
                    else
                    {
                        dtExpiry.MinDate = (DateTime)objRequestLink.EXPIRYDATE;
                    }
                }
                if (chkMaxFileSize.Checked)
                {
                    txtMaxFileSize.ClientVisible = true;
                    lblMB.ClientVisible = true;
                    txtMaxFileSize.Text = objRequestLink.FILESIZE.ToString();
                }
                else
                {
                    txtMaxFileSize.ClientVisible = false;
                    lblMB.ClientVisible = false;
                }
                if (chkMaxFileCount.Checked)
                {
                    txtMaxFileCount.ClientVisible = true;
                    txtMaxFileCount.Text = objRequestLink.FILECOUNT.ToString();
                }
                else
                {
                    txtMaxFileCount.ClientVisible = false;
                }
                if (chkAllowExt.Checked)
                {
                    txtAllowExt.ClientVisible = true;
                    // If the extension option is set but EXTENSIONS is null, ToString throws and
                    // the catch skips the rest of the form setup.
                    txtAllowExt.Text = objRequestLink.EXTENSIONS.ToString();
                }
                else
                {
                    txtAllowExt.ClientVisible = false;
                }
                string UserName = "";
                ViewState["dtUser"] = null;
                // NOTIFYUSERS is a comma list of prefixed IDs. UR names come from USERMASTER, GR
                // names from GROUPMASTER, WR names from Common.GetWFUserGroupName, and PR names
                // from Common.GetUserFromUserIndex, with an empty PR name skipped. AddUsers adds
                // no row for PR or other prefixes, so those entries are resolved but not listed.
                if (objRequestLink.NOTIFYUSERS != "")
                {
                    List<string> lstUser = objRequestLink.NOTIFYUSERS.Split(new string[] { "," }, StringSplitOptions.None).ToList<string>();
                    foreach (var item in lstUser)
                    {
                        if (item.StartsWith("UR"))
                        {
                            UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + item.Replace("'", "''") + "'", false);
                        }
                        else if (item.StartsWith("GR"))
                        {
                            UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + item.Replace("'", "''") + "'", false);
                        }
                        else if (item.StartsWith("WR"))
                        {
                            UserName = Common.GetWFUserGroupName(item, -1);
                        }
                        else if (item.StartsWith("PR"))
                        {
                            UserName = Common.GetUserFromUserIndex(item);
                            if (UserName == "") continue;
                        }

                        AddUsers(item, UserName);
                    }
                    AttachNotifyUser.AssignDatasource = (DataTable)ViewState["dtUser"];
                    var user = AttachNotifyUser.GetItemList;
                    var item1 = AttachNotifyUser.ShowWorkflowUser;
                    var item2 = AttachNotifyUser.IsTriggeredByUser;
                    var item3 = AttachNotifyUser.ShowOnlyInitiator;
                    upNotifyUser.Update();
                }
                btnLocation.Text = objRequestLink.LOCATIONPATH;
                HDNFFID.Value = objRequestLink.DESTFOLDERID;
                txtTitle.Text = objRequestLink.TITLE;
                txtSubject.Text = objRequestLink.SUBJECT;
                txtMessage.Text = objRequestLink.MESSAGE;
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Adds one notify-list row to the DataTable kept in ViewState["dtUser"], creating the
        /// six-column table first when ViewState holds none. Callers clear ViewState to start a
        /// fresh list. The same ID added twice gives two rows, since duplicates are not checked.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dtDoc = new DataTable();
                {
                    if (ViewState["dtUser"] == null)
                    {
                        dtDoc.Columns.Add("ICON", Type.GetType("System.String"));
                        dtDoc.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                        dtDoc.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                        dtDoc.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                        dtDoc.Columns.Add("SRNO", Type.GetType("System.String"));
                        dtDoc.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                    }
                    else
                    {
                        dtDoc = (DataTable)ViewState["dtUser"];
                    }
                    DataRow dr;
                    // The icon depends on the prefix. WR0005 and WR0006 have their own images, and
                    // every other WR uses a generic one. UR and GR use the user and group images.
                    // For any other prefix no row is added, but the table is still saved.
                    if (UserID.Trim().StartsWith("WR"))
                    {

                        dr = dtDoc.NewRow();
                        if (UserID.Trim() == "WR0005")
                        {
                            dr["ICON"] = "images\\WorkFlow\\wf-initiator.png";
                        }
                        else if (UserID.Trim() == "WR0006")
                        {
                            dr["ICON"] = "images\\WorkFlow\\list_users.png";
                        }
                        else
                        {
                            dr["ICON"] = "images\\WorkFlow\\Aqua_Ball.png";
                        }
                        // Both name columns get the display name, and ATTACHMENTID keeps the ID.
                        // RemoveUser later matches on that ID.
                        dr["ATTACHMENTNAME"] = UserName;
                        dr["FILENAMEPATH"] = UserName;
                        dr["ATTACHMENTID"] = UserID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "";

                        dtDoc.Rows.Add(dr);
                    }
                    else if (UserID.Trim().StartsWith("UR"))
                    {
                        dr = dtDoc.NewRow();
                        dr["ICON"] = "images\\WorkFlow\\user.png";
                        dr["ATTACHMENTNAME"] = UserName;
                        dr["FILENAMEPATH"] = UserName;
                        dr["ATTACHMENTID"] = UserID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "";
                        dtDoc.Rows.Add(dr);
                    }
                    else if (UserID.Trim().StartsWith("GR"))
                    {
                        dr = dtDoc.NewRow();
                        dr["ICON"] = "images\\WorkFlow\\group.png";
                        dr["ATTACHMENTNAME"] = UserName;
                        dr["FILENAMEPATH"] = UserName;
                        dr["ATTACHMENTID"] = UserID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "";
                        dtDoc.Rows.Add(dr);
                    }
                    ViewState["dtUser"] = dtDoc;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Deletes from the given table the rows whose ATTACHMENTID equals FileID, changing the
        /// table in place. It then stores the table in ViewState for rebinding.
        /// </summary>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {
                for (int count = 0; count < dtDoc.Rows.Count; count++)
                {
                    if (dtDoc.Rows[count]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(count);
                    }
                }
                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }
        }
    }
}
