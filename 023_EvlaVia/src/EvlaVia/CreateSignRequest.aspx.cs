/*
 * Builds a signature request page. The sender picks PDF files, an ordered list of recipients,
 * people to notify, an optional password and an expiry date, then sends the request or saves the
 * settings as a reusable template. Page_Init and the first Page_Load fill the address book, the
 * template list, a fresh recipients table and the file list. Later postbacks are routed by
 * keywords in the event argument: SEND, LoadTemplate, DELETETEMPLATE, SAVEASTEMPLATE, AddUser,
 * RemoveItem and ADDMORE##. Between requests the data lives in the session keys dtRecipients,
 * dtaddressbook, ShareGridData and signreqtoken, and the notify list in the ViewState key dtUser.
 * The recipient grid's edit events change the session table and cancel the grid's own update, and
 * SendSignRequest validates through SignReqValidations before building the request objects from
 * those tables.
 */
using System;
using System.Text.RegularExpressions;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Web.UI;
using DevExpress.Web;
using DevExpress.Web.Data;
using System.IO;
using System.Web.Services;
using JalraVex.MelranexUserSettings;

namespace EvlaVia
{
    public partial class CreateSignRequest : System.Web.UI.Page
    {
        /// <summary>
        /// Database helper field shared by Page_Init, Page_Load, SendSignRequest and AddDocument;
        /// each creates a new instance, opens it and closes and disposes it at the end of its work,
        /// and the Page_Load catch closes it if it is still open.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Raw value of the LOC request parameter on first load: a single file ID or a
        /// comma-separated list of them.
        /// </summary>
        string FFID;
        /// <summary>
        /// File IDs waiting to be added; filled by the first load or by an ADDMORE## postback, and
        /// read by AddDocument, which takes no parameter for them.
        /// </summary>
        string[] FileIDs;
        string appPath;
        string OpMode;
        /// <summary>
        /// Message set by SignReqValidations when a check fails; Page_Load shows it in a client
        /// alert after SendSignRequest returns false.
        /// </summary>
        string ErrMsg;

        /// <summary>
        /// Sets the address book as the data source of the recipient grid's RecptName combobox on
        /// every request, loading it from the database only when the session holds none.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            try
            {
                // On a fresh page open the recipients and address book entries are cleared, so
                // tables left in the session by an earlier page are not reused.
                if (IsPostBack == false)
                {
                    Session["dtRecipients"] = null;
                    Session["dtaddressbook"] = null;
                }
                DataTable dt = new DataTable();
                // The address book is queried once per page open and then served from session; it
                // holds the user's own entries plus every entry with VISIBILITY 0.
                if (Session["dtaddressbook"] == null)
                {

                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    dt = objDB.cmdDataTable("SELECT  EMAILID,ENAME  FROM EMAILCOLLECTION WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID + "' OR VISIBILITY =0");
                    Session["dtaddressbook"] = dt;
                    objDB.closeConnection();
                    objDB.Dispose();
                }
                else
                {
                    dt = (DataTable)Session["dtaddressbook"];
                }
                (GRDRecep.Columns["RecptName"] as GridViewDataComboBoxColumn).PropertiesComboBox.DataSource = dt;
                // The grid is bound here only on first load; on postbacks it is rebound by the
                // Page_Load branches and the grid event handlers.
                if (IsPostBack == false)
                {
                    GRDRecep.DataBind();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Sets up every control on first load, and on postbacks inspects the event argument.
        /// Branches are tested in order with Contains or StartsWith, so the first keyword found
        /// anywhere in the argument picks the branch, even when it occurs inside text carried by
        /// the argument.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                string EName;
                DataTable dtrecp;
                DataColumn[] colsPk;
                string tokenID;
                DataTable dtImportFiles;
                string strError;
                DataTable dtaddressbook;
                if (IsPostBack == false)
                {
                    // A missing LOC leaves FFID empty, and FileIDs becomes a one-element array
                    // holding the empty string.
                    FFID = string.IsNullOrEmpty(Request["LOC"]) ? "" : Request["LOC"].ToString().Trim();
                    if (FFID.Contains(","))
                    {
                        // The split keeps empty entries, so "A,,B" yields three IDs, the middle
                        // one empty.
                        FileIDs = FFID.Split(new string[] { "," }, StringSplitOptions.None);
                    }
                    else
                    {
                        FileIDs = new string[] { FFID };
                    }
                    // Configures the notify-user control; ShowOnlyInitiator is assigned twice, and
                    // the later value, false, is the one in effect.
                    AttachNotifyUser.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachNotifyUser.AllowDelete = true;
                    AttachNotifyUser.ShowLinkButton = true;
                    AttachNotifyUser.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachNotifyUser.ShowOnlyInitiator = true;
                    AttachNotifyUser.IsTriggeredByUser = true;
                    AttachNotifyUser.ShowOnlyInitiator = false;
                    AttachNotifyUser.ShowWorkflowUser = false;
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    DataTable dtTemplates = new DataTable();
                    // Non-admins see templates with SECURITY 0 plus their own, while admins see
                    // all; the same pair of queries is repeated after a template is deleted or
                    // saved.
                    if ((clsAppSetting.ApplicationSetting.IsAdmin == false))
                    {
                        dtTemplates =  objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + clsAppSetting.ApplicationSetting.UserID + "'"
                        );
                    }
                    else
                    {
                        dtTemplates = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE");
                    }

                    cmbtemplates.DataSource = dtTemplates;
                    cmbtemplates.ValueField = "TEMPLATEID";
                    cmbtemplates.TextField = "TEMPLATENAME";
                    cmbtemplates.DataBind();

                    // Sender's full name, used only when the sender is added to the notify list
                    // below.
                    EName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID + "'", false);
                    // Recipient table kept in session as dtRecipients. RecptOrder decides the
                    // display order through GRDRecep_DataBinding, and RecptID holds a GUID string
                    // that the update and delete handlers use as the row key with Rows.Find.
                    dtrecp = new DataTable();
                    dtrecp.Columns.Add("RecptName");
                    dtrecp.Columns.Add("RecptEmail");
                    dtrecp.Columns.Add("RecptOrder", typeof(int));
                    dtrecp.Columns.Add("RecptID");
                    colsPk = new DataColumn[2];
                    colsPk[0] = dtrecp.Columns["RecptID"];
                    dtrecp.PrimaryKey = colsPk;
                    GRDRecep.DataSource = dtrecp;
                    GRDRecep.DataBind();
                    Session["dtRecipients"] = dtrecp;

                    // The two columns set up here are replaced by the table the query returns.
                    dtaddressbook = new DataTable();
                    dtaddressbook.Columns.Add("ENAME");
                    dtaddressbook.Columns.Add("EMAILID");
                    dtaddressbook = objDB.cmdDataTable("SELECT  EMAILID,ENAME  FROM EMAILCOLLECTION WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID + "' OR VISIBILITY =0");
                    Session["dtaddressbook"] = dtaddressbook;
                    (GRDRecep.Columns["RecptName"] as GridViewDataComboBoxColumn).PropertiesComboBox.DataSource = dtaddressbook;
                    // Token for the whole request, stored in session as signreqtoken and read by
                    // SendSignRequest.
                    tokenID = objDB.cmdExecuteScalar("SELECT DBO.SHARE_GETTOKENID()", false).ToString();

                    // Starts the file list from an empty table; AddDocument fills it from FileIDs,
                    // stores it as ShareGridData and returns SUCCESS or a message.
                    dtImportFiles = GetImportFilesBlankTable();
                    // AddDocument assigns its own connection object to objDB, so the close at the
                    // end of this branch acts on that instance.
                    strError = AddDocument(dtImportFiles);
                    GrdAttachments.ClientVisible = false;
                    btnAddMore.ClientVisible = false;
                    // ShareFiles is a format string that takes the file count.
                    btnFileCount.Text = string.Format(Resources.Resource.ShareFiles, dtImportFiles.Rows.Count);
                    this.ViewState["dtUser"] = null;
                    chkPswd.Checked = false;
                    txtPassword.Text = "";
                    txtPassword.ClientEnabled = false;
                    chkExpiry.Checked = true;
                    // Default expiry is one month from today at midnight; SendSignRequest later
                    // moves it to 23:59:59 of the chosen day.
                    DTExpiry.Value = DateTime.Now.AddMonths(1).Date;
                    DTExpiry.ClientEnabled = true;
                    // The hidden Addmore flag drives the two-pane layout that the postback
                    // branches restore.
                    hdnfldAddMore.Set("Addmore", "false");
                    // SendSignRequest saves this setting as true when the sender was in the notify
                    // list, and on the next page open this check puts the sender back in that
                    // list.
                    if(((UserSettings)System.Web.HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.SignatureReqNotifyAllUsers, null).ToString() == "true")
                    {
                        AddUsers(clsAppSetting.ApplicationSetting.UserID, EName);
                    }

                    // The getters are evaluated and their values dropped, so any work they do
                    // inside the control runs after the new data source is assigned.
                    AttachNotifyUser.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                    _ = AttachNotifyUser.GetItemList;
                    _ = AttachNotifyUser.ShowWorkflowUser;
                    _ = AttachNotifyUser.IsTriggeredByUser;
                    _ = AttachNotifyUser.ShowOnlyInitiator;
                    tdLeft.Style.Add("width", "100%");
                    tdRight.Style.Add("width", "0%");
                    Session["signreqtoken"] = tokenID;
                    objDB.closeConnection();
                    objDB.Dispose();
                    upNotifyUser.Update();
                    // Any result other than SUCCESS is shown as an alert, while the files that
                    // were accepted stay in the list.
                    if (strError != "SUCCESS")
                    {
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ShowAlertError('" + strError + "')", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("SEND"))
                {
                    if (SendSignRequest())
                    {
                        // Drops the recipient and address book tables once the request has been
                        // saved.
                        Session["dtRecipients"] = null;
                        Session["dtaddressbook"] = null;
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "CloseRequestWindow();", true);
                    }
                    else
                    {
                        if (hdnfldAddMore["Addmore"].ToString() == "true")
                        {
                            tdLeft.Style.Add("width", "63%");
                            tdRight.Style.Add("width", "37%");
                            GrdAttachments.ClientVisible = true;
                            btnAddMore.ClientVisible = true;
                        }
                        else
                        {
                            tdLeft.Style.Add("width", "100%");
                            tdRight.Style.Add("width", "0%");
                            GrdAttachments.ClientVisible = false;
                            btnAddMore.ClientVisible = false;
                        }
                        GrdAttachments.DataBind();
                        // ErrMsg holds the message of the failed validation; when SendSignRequest
                        // failed by an exception after validation it is empty.
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "ShowAlertError('" + ErrMsg + "');", true);
                    }
                }
                else if (Request[postEventArgumentID].Contains("LoadTemplate"))
                {
                    // The argument has the form LoadTemplate#<id>; an empty ID skips loading, but
                    // the layout is still restored below.
                    string TemplateID = Request[postEventArgumentID].Replace("LoadTemplate#", "");
                    if (TemplateID != "")
                    {
                        JalraVex.SignRequestTemplate obj = new JalraVex.SignRequestTemplate();
                        obj.GetTemplateDetails(TemplateID);
                        // A Templateid of -1 after GetTemplateDetails is treated as no template
                        // found, and the form is left as it is.
                        if (obj.Templateid != "-1")
                        {
                            if (obj.ReqPswd)
                            {
                                chkPswd.Checked = true;
                                txtPassword.Text = obj.Password;
                                txtPassword.ClientEnabled = true;
                            }
                            else
                            {
                                chkPswd.Checked = false;
                                txtPassword.Text = "";
                                txtPassword.ClientEnabled = false;
                            }
                            // ExpiryDate is nullable and is read through .Value here, so a
                            // template with Expiry set needs a stored date.
                            if (obj.Expiry)
                            {
                                chkExpiry.Checked = true;
                                DTExpiry.Value = obj.ExpiryDate.Value.Date;
                                DTExpiry.ClientEnabled = true;
                            }
                            else
                            {
                                chkExpiry.Checked = false;
                                DTExpiry.Value = null;
                                DTExpiry.ClientEnabled = false;
                            }

                            // The message is copied as stored, including any <br/> tags written
                            // when the template was saved.
                            memoMessage.Text = obj.Message;

                            // An empty RecipientEmailID means the template has no recipients, and
                            // the current list is cleared.
                            if (obj.RecipientEmailID != "")
                            {
                                DataTable dt = (DataTable)Session["dtRecipients"];
                                dt.Rows.Clear();
                                string[] recp_orders = obj.Recp_Order.Split(',');
                                string[] RecipName = obj.RecipientName.Split(',');
                                string[] RecipEmailID = obj.RecipientEmailID.Split(',');
                                for (int i = 0; i <= RecipName.Count() - 1; i++)
                                {
                                    DataRow dr = dt.NewRow();
                                    dr["RecptName"] = RecipName[i];
                                    dr["RecptEmail"] = RecipEmailID[i];
                                    dr["RecptOrder"] = Convert.ToInt32(recp_orders[i]);
                                    // Fresh GUIDs are made so the keys cannot clash with rows
                                    // added earlier.
                                    dr["RecptID"] = Guid.NewGuid().ToString();
                                    dt.Rows.Add(dr);
                                }
                                Session["dtRecipients"] = dt;
                                GRDRecep.DataSource = dt;
                                GRDRecep.DataBind();
                            }
                            else
                            {
                                // The grid is emptied first, then the session table's rows are
                                // cleared so later edits start from an empty list.
                                GRDRecep.DataSource = null;
                                GRDRecep.DataBind();
                                DataTable dt = (DataTable)Session["dtRecipients"];
                                dt.Rows.Clear();
                                dt.AcceptChanges();
                                Session["dtRecipients"] = dt;
                            }
                        }
                    }
                    // Reapplies the layout chosen by the Addmore flag so the redrawn panels keep
                    // it.
                    if (hdnfldAddMore["Addmore"].ToString() == "true")
                    {
                        tdLeft.Style.Add("width", "63%");
                        tdRight.Style.Add("width", "37%");
                        GrdAttachments.ClientVisible = true;
                        btnAddMore.ClientVisible = true;
                    }
                    else
                    {
                        tdLeft.Style.Add("width", "100%");
                        tdRight.Style.Add("width", "0%");
                        GrdAttachments.ClientVisible = false;
                        btnAddMore.ClientVisible = false;
                    }
                    GrdAttachments.DataBind();
                    UPRecep.Update();
                }
                else if (Request[postEventArgumentID].Contains("DELETETEMPLATE"))
                {
                    JalraVex.SignRequestTemplate obj = new JalraVex.SignRequestTemplate();
                    // The argument is DELETETEMPLATE followed directly by the template ID.
                    string TemplateID = Request[postEventArgumentID].Replace("DELETETEMPLATE", "");
                    obj.DeleteSignRequestTemplate(TemplateID);
                   
                    DataTable dtTemplates = new DataTable();
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    if ((clsAppSetting.ApplicationSetting.IsAdmin == false))
                    {
                        dtTemplates = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + clsAppSetting.ApplicationSetting.UserID + "'"
                        );
                    }
                    else
                    {
                        dtTemplates = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE");
                    }

                    objDB.closeConnection();
                    objDB.Dispose();

                    cmbtemplates.DataSource = dtTemplates;
                    cmbtemplates.ValueField = "TEMPLATEID";
                    cmbtemplates.TextField = "TEMPLATENAME";
                    cmbtemplates.DataBind();
                    // Clears the selection, because the deleted template is no longer in the list.
                    cmbtemplates.Value = null;


                    if (hdnfldAddMore["Addmore"].ToString() == "true")
                    {
                        tdLeft.Style.Add("width", "63%");
                        tdRight.Style.Add("width", "37%");
                        GrdAttachments.ClientVisible = true;
                        btnAddMore.ClientVisible = true;
                    }
                    else
                    {
                        tdLeft.Style.Add("width", "100%");
                        tdRight.Style.Add("width", "0%");
                        GrdAttachments.ClientVisible = false;
                        btnAddMore.ClientVisible = false;
                    }
                    GrdAttachments.DataBind();
                    UPRecep.Update();
                }
                else if (Request[postEventArgumentID].Contains("SAVEASTEMPLATE"))
                {
                    // After the keyword is removed, the rest is split on '|'. Args[1] is the name
                    // and Args[2] the SECURITY value, so the argument has the form
                    // SAVEASTEMPLATE<x>|name|security. A non-numeric security value throws in
                    // int.Parse, and the outer catch reports it.
                    string[] Args = Request[postEventArgumentID].Replace("SAVEASTEMPLATE", "").Split('|');
                    JalraVex.SignRequestTemplate obj = new JalraVex.SignRequestTemplate();
                    obj.Templateid = "-1";
                    obj.TemplateName = Args[1];
                    obj.Security = int.Parse(Args[2]);
                    obj.UserID = clsAppSetting.ApplicationSetting.UserID;
                    obj.ReqPswd = chkPswd.Checked;
                   obj.Password =txtPassword.Text.Trim() ;
                    obj.Expiry = chkExpiry.Checked;
                    // Expiry is stored as the end of the chosen day, 23:59:59, even when chkExpiry
                    // is off.
                    obj.ExpiryDate = new DateTime(DTExpiry.Date.Year, DTExpiry.Date.Month, DTExpiry.Date.Day, 23, 59, 59);
                    // IDs come from GetItemList split on commas and names from GetItemNameList
                    // split on '♠', matched by index; an empty list still yields one entry holding
                    // an empty ID.
                    JalraVex.user[] arrNotify = new JalraVex.user[AttachNotifyUser.GetItemList.Split(',').Count()];
                    for (short j = 0; j <= AttachNotifyUser.GetItemList.Split(',').Count() - 1; j++)
                    {
                        JalraVex.user u = new JalraVex.user();
                        u.userid = AttachNotifyUser.GetItemList.Split(',')[j];
                        u.username = AttachNotifyUser.GetItemNameList.Split('♠')[j];
                        arrNotify[j] = u;
                    }
                    obj.Notify = arrNotify;
                    // Line breaks typed in the memo are stored as <br/> tags; the else branch
                    // keeps the empty text.
                    if (memoMessage.Text.Trim() != "")
                    {
                        obj.Message = memoMessage.Text.Trim().Replace("\r\n", "<br/>");
                    }
                    else
                    {
                        obj.Message = memoMessage.Text.Trim();
                    }

                    string strPosition = "";
                    string strRecipEmail = "";
                    string strRecipName = "";
                    // Recipients are read in table position order, and the up and down moves swap
                    // rows inside the table itself.
                    dtrecp = (DataTable)Session["dtRecipients"];
                    // Orders are saved as row positions rather than RecptOrder values, so three
                    // rows give "0,1,2". Names and emails are joined with commas in the same
                    // order, and LoadTemplate splits them back apart.
                    for (int i = 0; i <= dtrecp.Rows.Count - 1; i++)
                    {
                        if (strPosition == "")
                        {
                            strPosition = i.ToString();
                            strRecipEmail = dtrecp.Rows[i]["RecptEmail"].ToString().Trim();
                            strRecipName = dtrecp.Rows[i]["RecptName"].ToString().Trim();
                        }
                        else
                        {
                            strPosition = strPosition + "," + i.ToString();
                            strRecipEmail = strRecipEmail + "," + dtrecp.Rows[i]["RecptEmail"].ToString().Trim();
                            strRecipName = strRecipName + "," + dtrecp.Rows[i]["RecptName"].ToString().Trim();
                        }
                    }
                    obj.Recp_Order = strPosition;
                    obj.RecipientEmailID = strRecipEmail;
                    obj.RecipientName = strRecipName;
                    obj.CreateNewTemplate();

                    DataTable dtTemplates = new DataTable();
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    if ((clsAppSetting.ApplicationSetting.IsAdmin == false))
                    {
                        dtTemplates = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + clsAppSetting.ApplicationSetting.UserID + "'"
                        );
                    }
                    else
                    {
                        dtTemplates = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE");
                    }

                    objDB.closeConnection();
                    objDB.Dispose();

                    cmbtemplates.DataSource = dtTemplates;
                    cmbtemplates.ValueField = "TEMPLATEID";
                    cmbtemplates.TextField = "TEMPLATENAME";
                    string TemplateID = "";
                    // Remembers the current selection before DataBind and restores it afterwards;
                    // a null selection comes back as an empty string.
                    if(cmbtemplates.Value!=null)
                    {
                        TemplateID = cmbtemplates.Value.ToString();
                    }
                    
                    cmbtemplates.DataBind();
                    cmbtemplates.Value = TemplateID;


                    if (hdnfldAddMore["Addmore"].ToString() == "true")
                    {
                        tdLeft.Style.Add("width", "63%");
                        tdRight.Style.Add("width", "37%");
                        GrdAttachments.ClientVisible = true;
                        btnAddMore.ClientVisible = true;
                    }
                    else
                    {
                        tdLeft.Style.Add("width", "100%");
                        tdRight.Style.Add("width", "0%");
                        GrdAttachments.ClientVisible = false;
                        btnAddMore.ClientVisible = false;
                    }
                    GrdAttachments.DataBind();
                    UPRecep.Update();
                }
                else if (Request[postEventArgumentID].Contains("AddUser"))
                {
                    this.ViewState["dtUser"] = null;
                    // Fields are split on "::": [1] user IDs, [2] names, [3] flags, [4] the target
                    // control name, each list comma-separated and matched by index. Because dtUser
                    // was just cleared, AddUsers starts a fresh table, and the list ends up
                    // holding only the users sent in this argument.
                    string[] strUserID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] strUserName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] strNotify = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                    string strControlName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];
                    for (int i = 0; i < strUserID.Length; i++)
                    {
                        AddUsers(strUserID[i].Trim(), strUserName[i].Trim());
                    }


                    // Only the NOTIFYUSER control is refreshed from the rebuilt table.
                    if (strControlName == "NOTIFYUSER")
                    {
                        AttachNotifyUser.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                        _ = AttachNotifyUser.GetItemList;
                        _ = AttachNotifyUser.ShowWorkflowUser;
                        _ = AttachNotifyUser.IsTriggeredByUser;
                        _ = AttachNotifyUser.ShowOnlyInitiator;
                        upNotifyUser.Update();
                    }
                }

                else if (Request[postEventArgumentID].Contains("RemoveItem"))
                {
                    this.ViewState["dtUser"] = null;
                    string strControlName;
                    string strValue;
                    // Fields are split on "##": [1] the control name and [2] the ATTACHMENTID to
                    // remove.
                    strControlName = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                    strValue = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];

                   
                    if (strControlName.ToString() == "NOTIFYUSER")
                    {
                        // Starts from the control's current items, since ViewState was just
                        // cleared; RemoveUser stores the result back into dtUser.
                        DataTable dtDoc = this.AttachNotifyUser.getItemSource;
                        RemoveUser(strValue, dtDoc);
                        AttachNotifyUser.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                        _ = AttachNotifyUser.GetItemList;
                        _ = AttachNotifyUser.ShowWorkflowUser;
                        _ = AttachNotifyUser.IsTriggeredByUser;
                        _ = AttachNotifyUser.ShowOnlyInitiator;
                        upNotifyUser.Update();
                    }
                }

                else if (Request[postEventArgumentID].StartsWith("ADDMORE##"))
                {
                    string strFileIDs;
                    // The IDs follow ADDMORE## and may be comma-separated; AddDocument appends
                    // them to the existing ShareGridData table, skips IDs already there and stops
                    // at 15 files.
                    strFileIDs = Request[postEventArgumentID].Replace("ADDMORE##", "");
                    if (strFileIDs.Contains(","))
                    {
                        FileIDs = strFileIDs.Split(new string[] { "," }, StringSplitOptions.None);
                    }
                    else
                    {
                        FileIDs = new string[] { strFileIDs };
                    }
                    strError = "";
                    strError = AddDocument((DataTable)Session["ShareGridData"]);
                    // Adding files always opens the attachments pane at 63/37, whatever the
                    // Addmore flag holds.
                    GrdAttachments.ClientVisible = true;
                    btnAddMore.ClientVisible = true;
                    tdLeft.Style.Add("width", "63%");
                    tdRight.Style.Add("width", "37%");
                    UPFiles.Update();
                    btnFileCount.Text = string.Format(Resources.Resource.ShareFiles, ((DataTable)Session["ShareGridData"]).Rows.Count);
                    UPRecep.Update();
                    if (strError != "SUCCESS")
                    {
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ShowAlertError('" + strError + "')", true);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // Closes a connection left open by a branch that failed before reaching its own
                // close.
                if (objDB != null && objDB.blnConOpen == true)
                {
                    objDB.closeConnection();
                }

            }
        }

        /// <summary>
        /// A new row gets RecptOrder one above the current maximum and a GUID key: orders 1, 2, 4
        /// give 5, and an empty table gives 1. The row is added straight to the session table, and
        /// e.Cancel with CancelEdit stop the grid from inserting by itself and close the edit form.
        /// </summary>
        protected void GRDRecep_RowInserting(object sender, ASPxDataInsertingEventArgs e)
        {
            try
            {
                DataTable dtrecp = (DataTable)Session["dtRecipients"];
                string guid = "";
                string rmax = "0";
                if (dtrecp.Rows.Count > 0)
                {
                    // Max compares the boxed RecptOrder values, and the result is passed through a
                    // string to Convert.ToInt32.
                    rmax = dtrecp.AsEnumerable().Max(row => row["RecptOrder"]).ToString();
                }

                DataRow dr = dtrecp.NewRow();
                dr["RecptName"] = e.NewValues["RecptName"].ToString();
                dr["RecptEmail"] = e.NewValues["RecptEmail"].ToString();
                dr["RecptOrder"] = Convert.ToInt32(rmax) + 1;
                guid = System.Guid.NewGuid().ToString();
                dr["RecptID"] = guid;
                dtrecp.Rows.Add(dr);
                dtrecp.AcceptChanges();
                Session["dtRecipients"] = dtrecp;
                e.Cancel = true;
                GRDRecep.CancelEdit();
                GRDRecep.DataBind();
                // Focuses the new row by its key when the grid finds it among the visible rows.
                int visibleIndex = GRDRecep.FindVisibleIndexByKeyValue(guid);
                if (visibleIndex >= 0)
                {
                    GRDRecep.FocusedRowIndex = visibleIndex;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Moves a recipient up or down by swapping name, email and ID between adjacent table rows.
        /// rowNo is a DataTable row index: UPROW needs at least 1 and DOWNROW at most Count-2,
        /// otherwise the Rows lookup throws, and nothing in this handler catches it.
        /// </summary>
        protected void GRDRecep_CustomCallback(object sender, ASPxGridViewCustomCallbackEventArgs e)
        {
            if (e.Parameters.StartsWith("UPROW#"))
            {
                int rowNo = Convert.ToInt32(e.Parameters.Replace("UPROW#", "").ToString());

                DataTable dt = (DataTable)Session["dtRecipients"];
                int o1 = Convert.ToInt32(dt.Rows[rowNo]["RecptOrder"].ToString());
                string n1 = dt.Rows[rowNo]["RecptName"].ToString();
                string id1 = dt.Rows[rowNo]["RecptID"].ToString();
                string e1 = dt.Rows[rowNo]["RecptEmail"].ToString();
                int o2 = Convert.ToInt32(dt.Rows[rowNo - 1]["RecptOrder"].ToString());
                string n2 = dt.Rows[rowNo - 1]["RecptName"].ToString();
                string id2 = dt.Rows[rowNo - 1]["RecptID"].ToString();
                string e2 = dt.Rows[rowNo - 1]["RecptEmail"].ToString();
                // Each order value is written back to its own row, so only name, email and ID move
                // and the contents take the order number of their new slot.
                dt.Rows[rowNo - 1]["RecptOrder"] = o2;
                dt.Rows[rowNo - 1]["RecptName"] = n1;
                // RecptID is the table's key, so this row first gets a temporary value (id1
                // followed by "1") while the other row still holds id1; the last assignment in
                // this block sets the real id1 once the other row has taken id2.
                dt.Rows[rowNo - 1]["RecptID"] = id1 + 1;
                dt.Rows[rowNo - 1]["RecptEmail"] = e1;
                dt.Rows[rowNo]["RecptOrder"] = o1;
                dt.Rows[rowNo]["RecptName"] = n2;
                dt.Rows[rowNo]["RecptID"] = id2;
                dt.Rows[rowNo]["RecptEmail"] = e2;
                dt.Rows[rowNo - 1]["RecptID"] = id1;
                dt.AcceptChanges();
                Session["dtRecipients"] = dt;
                GRDRecep.DataSource = dt;
                GRDRecep.DataBind();
                // Keeps the moved recipient focused and selected in its new place.
                GRDRecep.FocusedRowIndex = rowNo - 1;
                GRDRecep.Selection.SelectRow(rowNo - 1);
                return;
            }
            else if (e.Parameters.StartsWith("DOWNROW#"))
            {
                int rowNo = Convert.ToInt32(e.Parameters.Replace("DOWNROW#", "").ToString());
                DataTable dt = (DataTable)Session["dtRecipients"];
                int o1 = Convert.ToInt32(dt.Rows[rowNo]["RecptOrder"].ToString());
                string n1 = dt.Rows[rowNo]["RecptName"].ToString();
                // Adding 1 to the string appends the character "1", giving a temporary key that
                // differs from both rows' IDs while the swap is in progress.
                string id1 = dt.Rows[rowNo]["RecptID"].ToString() + 1;
                string e1 = dt.Rows[rowNo]["RecptEmail"].ToString();
                int o2 = Convert.ToInt32(dt.Rows[rowNo + 1]["RecptOrder"].ToString());
                string n2 = dt.Rows[rowNo + 1]["RecptName"].ToString();
                string id2 = dt.Rows[rowNo + 1]["RecptID"].ToString();
                string e2 = dt.Rows[rowNo + 1]["RecptEmail"].ToString();
                dt.Rows[rowNo + 1]["RecptOrder"] = o2;
                dt.Rows[rowNo + 1]["RecptName"] = n1;
                dt.Rows[rowNo + 1]["RecptID"] = id1;
                dt.Rows[rowNo + 1]["RecptEmail"] = e1;
                dt.Rows[rowNo]["RecptOrder"] = o1;
                dt.Rows[rowNo]["RecptName"] = n2;
                dt.Rows[rowNo]["RecptID"] = id2;
                dt.Rows[rowNo]["RecptEmail"] = e2;
                // Removes the appended character, restoring the moved row's own ID.
                dt.Rows[rowNo + 1]["RecptID"] = id1.Substring(0, id1.Length - 1);
                dt.AcceptChanges();
                Session["dtRecipients"] = dt;
                GRDRecep.DataSource = dt;
                GRDRecep.DataBind();
                GRDRecep.FocusedRowIndex = rowNo + 1;
                GRDRecep.Selection.SelectRow(rowNo + 1);
            }
        }

        /// <summary>
        /// Removes every notify-list row whose ATTACHMENTID equals the given value and stores the
        /// table as dtUser; i-- checks the same index again after RemoveAt shifts the later rows
        /// down.
        /// </summary>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {

                for (int i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        i--;
                    }
                }
                this.ViewState["dtUser"] = dtDoc;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }

        }

        /// <summary>
        /// Builds and saves the request: validation first, then one recipient entry per row and one
        /// file entry per attached file, all under the session token. It returns false with ErrMsg
        /// set when validation fails, and false after showing the error when anything throws.
        /// </summary>
        private bool SendSignRequest()
        {
            try
            {
                ErrMsg = "";
                if (SignReqValidations() == false)
                {
                    return false;
                }

                JalraVex.SignRequestMaster objMaster = new JalraVex.SignRequestMaster();
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // Token made on first load; each recipient gets a further SubTokenID from the same
                // database function.
                objMaster.TokenID = Session["signreqtoken"].ToString();
                objMaster.UserID = clsAppSetting.ApplicationSetting.UserID;
                objMaster.ReqPswd = chkPswd.Checked;
                if (chkPswd.Checked)
                {
                    objMaster.Password = txtPassword.Text.Trim();
                }
                else
                {
                    objMaster.Password = string.Empty;
                }
                objMaster.Expiry = chkExpiry.Checked;
                if (chkExpiry.Checked)
                {
                    // The expiry becomes the end of the chosen day, so a date of the 10th becomes
                    // 23:59:59 on the 10th.
                    objMaster.ExpiryDate = new DateTime(DTExpiry.Date.Year, DTExpiry.Date.Month, DTExpiry.Date.Day, 23, 59, 59);
                }
                else
                {
                    objMaster.ExpiryDate = null;
                }
                // Rows are read in table position order, which the up and down moves keep in step
                // with the displayed order.
                DataTable dtrecp = (DataTable)Session["dtRecipients"];
                JalraVex.SignRequest_Recipients[] signRecipient = new JalraVex.SignRequest_Recipients[dtrecp.Rows.Count];
                // Recp_Order is the row position; only the first recipient gets status 1, and all
                // the others get 0.
                for (int i = 0; i <= dtrecp.Rows.Count - 1; i++)
                {
                    JalraVex.SignRequest_Recipients recip = new JalraVex.SignRequest_Recipients();
                    recip.Recp_Order = i.ToString();
                    recip.RecipientEmailID = dtrecp.Rows[i]["RecptEmail"].ToString().Trim();
                    recip.RecipientName = dtrecp.Rows[i]["RecptName"].ToString().Trim();
                    if (i == 0)
                    {
                        recip.status = "1";
                    }
                    else
                    {
                        recip.status = "0";
                    }
                    recip.TokenID = objMaster.TokenID;
                    // One database call per recipient, each returning its own sub-token.
                    recip.SubTokenID = objDB.cmdExecuteScalar("SELECT DBO.SHARE_GETTOKENID()", false).ToString();
                    signRecipient[i] = recip;
                }

                objMaster.SignRecipient = signRecipient;
                // Notify is the comma-separated ID list from the notify control.
                objMaster.Notify = AttachNotifyUser.GetItemList;
                if (memoMessage.Text.Trim() != "")
                {
                    objMaster.Message = memoMessage.Text.Trim().Replace("\r\n", "<br/>");
                }
                else
                {
                    objMaster.Message = memoMessage.Text.Trim();
                }
                objMaster.CreatedDate = DateTime.Now;

                int i2 = 0;
                DataTable dtimportFiles = (DataTable)Session["ShareGridData"];

                // The array has files × recipients slots; the loop fills one slot per file, in
                // file order, through i2.
                JalraVex.SignRequest_FileInfo[] signFileInfo = new JalraVex.SignRequest_FileInfo[dtimportFiles.Rows.Count * dtrecp.Rows.Count];
                for (int i = 0; i <= dtimportFiles.Rows.Count - 1; i++)
                {
                    JalraVex.SignRequest_FileInfo fileinfo = new JalraVex.SignRequest_FileInfo();
                    fileinfo.FileID = dtimportFiles.Rows[i]["FILEQUEUEID"].ToString().Trim();
                    // Keeps the text after the first '>' in the value returned by Common.GetPath;
                    // a value without '>' throws, and the send returns false.
                    string strPath = Common.GetPath(fileinfo.FileID.Trim(), "N").Split('>')[1];
                    fileinfo.FileNamePath = strPath;
                    fileinfo.TokenID = objMaster.TokenID;
                    signFileInfo[i2] = fileinfo;
                    i2 += 1;
                }

                objMaster.SignFileInfo = signFileInfo;
                objMaster.CreateNewSignRequest(objMaster.TokenID);
                // A substring check for the user ID in the notify string; the saved setting is
                // read on the next page open to add the sender again.
                if(objMaster.Notify.Contains(clsAppSetting.ApplicationSetting.UserID))
                {
                    ((UserSettings)System.Web.HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.SignatureReqNotifyAllUsers, "true");
                }
                else
                {
                    ((UserSettings)System.Web.HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.SignatureReqNotifyAllUsers, "false");
                }
                objDB.closeConnection();
                objDB.Dispose();
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;

            }
        }

        /// <summary>
        /// Runs the checks in a fixed order and stops at the first failure, setting ErrMsg to that
        /// check's message. The order is: expiry not before today, password present when required,
        /// 1 to 15 files, at least one recipient that is not a single blank row, no duplicate
        /// emails, then no empty emails or names.
        /// </summary>
        private bool SignReqValidations()
        {
            try
            {

                if (chkExpiry.Checked)
                {
                    // Only the date parts are compared, so an expiry set to today passes.
                    if (DTExpiry.Date < DateTime.Now.Date)
                    {
                        ErrMsg = Resources.messages.A4511;
                        return false;
                    }
                }

                if (chkPswd.Checked)
                {
                    // The untrimmed text is tested here, while the send stores the trimmed text.
                    if (txtPassword.Text == "")
                    {
                        ErrMsg = Resources.messages.A54;
                        return false;
                    }
                }

                // ShareGridData is set by AddDocument on first load, before any SEND postback.
                DataTable dtDoc = (DataTable)Session["ShareGridData"];
                if (dtDoc.Rows.Count == 0)
                {
                    ErrMsg = Resources.messages.A4701;
                    return false;
                }
                else if (dtDoc.Rows.Count > 15)
                {
                    ErrMsg = Resources.messages.A478;
                    return false;
                }
                DataTable dtrecp = (DataTable)Session["dtRecipients"];
                if (dtrecp.Rows.Count == 0)
                {
                    ErrMsg = Resources.messages.A471;
                    return false;
                }
                else if (dtrecp.Rows.Count == 1)
                {
                    if (dtrecp.Rows[0]["RecptName"].ToString() == "" && dtrecp.Rows[0]["RecptEmail"].ToString() == "")
                    {
                        ErrMsg = Resources.messages.A471;
                        return false;
                    }
                }
                if (checkforduplicateEmailid(dtrecp) == false)
                {
                    ErrMsg = Resources.messages.A479;
                    return false;
                }

                if (CheckforEmptyRcptEmails(dtrecp) == false)
                {
                    ErrMsg = Resources.messages.A484;
                    return false;
                }

                if (CheckforEmptyRcptNames(dtrecp) == false)
                {
                    ErrMsg = Resources.messages.A4831;
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        private bool checkforduplicateEmailid(DataTable dtrecp)
        {
            try
            {
                bool isDuplicate = false;
                foreach (DataRow dr in dtrecp.Rows)
                {
                    if (dtrecp.Select("RecptEmail='" + dr["RecptEmail"].ToString().Replace("'", "''") + "'").Count() > 1)
                    {
                        isDuplicate = true;
                    }
                }
                if (isDuplicate == true)
                {
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;

            }
        }

        /// <summary>
        /// Returns false if any row's RecptEmail is empty; a DBNull value also converts to an empty
        /// string and counts as empty.
        /// </summary>
        private bool CheckforEmptyRcptEmails(DataTable Dtrecp)
        {
            try
            {
                bool isEmpty = false;
                foreach (DataRow dr in Dtrecp.Rows)
                {
                    if (dr["RecptEmail"].ToString() == "")
                    {
                        isEmpty = true;
                    }
                }
                if (isEmpty == true)
                {
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Same test as the email check, applied to RecptName.
        /// </summary>
        private bool CheckforEmptyRcptNames(DataTable Dtrecp)
        {
            try
            {
                bool isEmpty = false;
                foreach (DataRow dr in Dtrecp.Rows)
                {
                    if (dr["RecptName"].ToString() == "")
                    {
                        isEmpty = true;
                    }
                }
                if (isEmpty == true)
                {
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Appends one notify-list row to the dtUser table in ViewState, creating the six-column
        /// table when none is stored. The ID prefix picks the icon: WR IDs get one of three
        /// workflow icons, with WR0005 and WR0006 each having their own, UR IDs get the user icon
        /// and GR IDs the group icon. Any other prefix adds no row, but the table is still saved.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dt = new DataTable();
                if (this.ViewState["dtUser"] == null)
                {
                    dt.Columns.Add("ICON", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dt.Columns.Add("SRNO", Type.GetType("System.String"));
                    dt.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dt = (DataTable)this.ViewState["dtUser"];
                }
                DataRow dr;
                if (UserID.Trim().StartsWith("WR"))
                {
                    dr = dt.NewRow();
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

                    // The name goes into both ATTACHMENTNAME and FILENAMEPATH, and the ID into
                    // ATTACHMENTID, the column RemoveUser matches on.
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";

                    dt.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    dr = dt.NewRow();

                    dr["ICON"] = "images\\WorkFlow\\user.png";

                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    dr = dt.NewRow();

                    dr["ICON"] = "images\\WorkFlow\\group.png";

                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }
                this.ViewState["dtUser"] = dt;
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Empty file table with FILEQUEUEID as its primary key, so adding a duplicate ID throws;
        /// AddDocument checks IsFileExists before adding.
        /// </summary>
        private DataTable GetImportFilesBlankTable()
        {

            try
            {
                DataTable dt = new DataTable("IMPORTFILES");
                dt.Columns.Add(new DataColumn("ICON"));
                dt.Columns.Add(new DataColumn("FILENAME"));
                dt.Columns.Add(new DataColumn("FILEQUEUEID"));
                dt.Columns.Add(new DataColumn("MODE", Type.GetType("System.Boolean")));
                dt.PrimaryKey = new DataColumn[] { dt.Columns["FILEQUEUEID"] };
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }

        }

        /// <summary>
        /// Returns true when the file ID already appears in SIGNREQUEST_FILEINFO. A path is first
        /// reduced to its file name, and IDs starting with FD return false without a query. The
        /// connection is opened before the FD test, and the finally block closes it on every path.
        /// </summary>
        private bool IsSignRequest(string FFID)
        {
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            string strSQL;
            try
            {
                if (FFID.Contains("\\"))
                {
                    FFID = Path.GetFileName(FFID);
                }
                objDB.OpenConnection();
                if (FFID.StartsWith("FD"))
                {
                    return false;
                }
                else
                {
                    strSQL = "SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID='" + FFID.Replace("'", "''") + "'";
                    if (Convert.ToInt32(objDB.cmdExecuteScalar(strSQL, false).ToString()) > 0)
                    {
                        return true;
                    }
                    return false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;

            }
            finally
            {
                if (objDB.blnConOpen == true)
                {
                    objDB.closeConnection();
                }
            }

        }

        /// <summary>
        /// Adds each ID in FileIDs to dtFile unless it is already there, then stores the table as
        /// ShareGridData bound to GrdAttachments. IDs already in a sign request, IDs under
        /// retention and non-PDF files are left out and reported by a message, while IDs not
        /// starting with FL are left out without one. Returns SUCCESS, one of those messages, the
        /// 15-file message, or FAILURE on an exception.
        /// </summary>
        private string AddDocument(DataTable dtFile)
        {
            string strfilepath = "";
            string strFileExt = "";
            bool isSignRequestPresent = false;
            bool isRetentionPresent = false;
            bool isOtherFiles = false;
            DataRow dr;
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                foreach (string ID in FileIDs)
                {
                    // The cap is checked before each ID. With 14 files and three new IDs, the
                    // first ID is added, and at the second the method returns the limit message
                    // without looking at the rest or reporting any flags already set.
                    if (dtFile.Rows.Count >= 15)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                        GrdAttachments.DataSource = dtFile;
                        Session["ShareGridData"] = GrdAttachments.DataSource;
                        GrdAttachments.DataBind();
                        GrdAttachments.Selection.UnselectAll();
                        ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new SignReqIconTemplate();
                        return Resources.messages.A478;
                    }
                    if (IsFileExists(dtFile, ID) == false)
                    {
                        // The sign-request and retention checks come before the FL test, so such
                        // IDs are flagged whatever their prefix.
                        if(IsSignRequest(ID))
                        {
                            isSignRequestPresent = true;
                        }
                        else if(Common.IsRetentionApplied(ID)==false)
                        {
                            if (ID.StartsWith("FL"))
                            {
                                // A 15-character FL ID is looked up in FILEVERSION; any other FL
                                // ID is looked up in CONTAINER among files not flagged as deleted.
                                if (ID.Length == 15)
                                {
                                    strfilepath = objDB.cmdExecuteScalar("SELECT SAVEASEXTNAME AS FILENAME FROM FILEVERSION WHERE FILEID='" + ID.Trim().Replace("'", "''") + "'", false).ToString();
                                }
                                else
                                {
                                    strfilepath = objDB.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEDELETEFLAG='N' AND FILEID='" + ID.Trim().Replace("'", "''") + "'", false).ToString();
                                }
                                // A result of -1 is treated as no file found, and the ID is
                                // skipped with no message.
                                if (strfilepath != "-1")
                                {
                                    // Only names ending in .PDF, in any letter case, are accepted.
                                    if (strfilepath.ToUpper().EndsWith(".PDF"))
                                    {
                                        strFileExt = Path.GetExtension(strfilepath.ToLower(Common.getculture()));
                                        // The icon is images/Folder/<ext>.png when that file
                                        // exists on the server, otherwise Others.png; for a .pdf
                                        // name that is pdf.png.
                                        if (File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + strFileExt.Substring(1) + ".png")) == false)
                                        {
                                            strFileExt = "Others.png";
                                        }
                                        else
                                        {
                                            strFileExt = strFileExt.Substring(1) + ".png";
                                        }

                                        dr = dtFile.NewRow();
                                        dr["ICON"] = strFileExt;
                                        dr["FILEQUEUEID"] = ID;
                                        dr["FILENAME"] = strfilepath;
                                        // Needs a MODE request value: R sets MODE to false and
                                        // anything else sets it to true. Without the value,
                                        // ToString throws and the catch returns FAILURE.
                                        if (Request["MODE"].ToString() == "R")
                                        {
                                            dr["MODE"] = false;
                                        }
                                        else
                                        {
                                            dr["MODE"] = true;
                                        }
                                        dtFile.Rows.Add(dr);
                                    }
                                    else
                                    {
                                        isOtherFiles = true;
                                    }
                                }
                            }
                        }
                        else
                        {
                            isRetentionPresent = true;
                        }
                    }
                }
                // The table is bound and stored even when no ID was added.
                objDB.closeConnection();
                objDB.Dispose();
                GrdAttachments.DataSource = dtFile;
                Session["ShareGridData"] = GrdAttachments.DataSource;
                GrdAttachments.DataBind();
                GrdAttachments.Selection.UnselectAll();
                ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new SignReqIconTemplate();
                // Messages go by priority: sign-request files first, with the non-PDF note
                // appended when both apply, then retention, then the non-PDF note alone.
                if(isSignRequestPresent==true)
                {
                    string strMesage = Resources.messages.A482;
                    if(isOtherFiles==true)
                    {
                        strMesage = strMesage + "One or more selected files were not PDF and hence were removed. " + "Select only PDF files for Signature Request.";
                    }
                    return strMesage;
                }
                else if(isRetentionPresent==true)
                {
                    return Resources.messages.SS_5;
                }
                else if(isOtherFiles==true)
                {
                    return  "One or more selected files were not PDF and hence were removed. " + "Select only PDF files for Signature Request.";
                }
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                if (objDB != null && objDB.blnConOpen == true)
                {
                    objDB.closeConnection();
                }
                // Files added before the failure stay in the table and are still bound and stored.
                GrdAttachments.DataSource = dtFile;
                Session["ShareGridData"] = GrdAttachments.DataSource;
                GrdAttachments.DataBind();
                return "FAILURE";
            }
        }

        /// <summary>
        /// Exact, case-sensitive match on FILEQUEUEID by a linear scan.
        /// </summary>
        private bool IsFileExists(DataTable dtFile, string ID)
        {
            int i;
            try
            {
                for (i = 0; i <= dtFile.Rows.Count - 1; i++)
                {
                    if (ID == dtFile.Rows[i]["FILEQUEUEID"].ToString())
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;

            }

        }

        /// <summary>
        /// The button's CommandName holds the FILEQUEUEID to remove; after removal the grid is
        /// rebound, and the client UpdateFileCount function receives the new count text.
        /// </summary>
        protected void BtnRemove_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            try
            {
                string MSG;
                System.Web.UI.WebControls.ImageButton btn = (System.Web.UI.WebControls.ImageButton)sender;
                RemoveImportFile(btn.CommandName);
                GrdAttachments.DataSource = (DataTable)Session["ShareGridData"];
                GrdAttachments.DataBind();
                MSG = string.Format(@"UpdateFileCount('{0}'); ", string.Format(Resources.Resource.ShareFiles, ((DataTable)Session["ShareGridData"]).Rows.Count));
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", MSG, true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Finds the first row with the given FILEQUEUEID and leaves the loop before deleting, so
        /// the row collection is not changed while it is enumerated. Delete followed by
        /// AcceptChanges removes the row for good. An ID that is not found changes nothing.
        /// </summary>
        private void RemoveImportFile(string FileQueueID)
        {
            DataTable dt = (DataTable)Session["ShareGridData"];
            try
            {
                int index = -1;
                int i = 0;
                foreach (DataRow dr in dt.Rows)
                {
                    if (dr["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        index = i;
                        break;
                    }
                    i += 1;
                }
                if (index >= 0)
                {
                    dt.Rows[index].Delete();
                    dt.AcceptChanges();
                    Session["ShareGridData"] = dt;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Each bind takes the session table and sorts it by RecptOrder ascending, so the grid's
        /// order follows RecptOrder rather than row position.
        /// </summary>
        protected void GRDRecep_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (Session["dtRecipients"] != null)
            {
                GRDRecep.DataSource = (System.Data.DataTable)Session["dtRecipients"];
                GRDRecep.SortBy(GRDRecep.Columns["RecptOrder"], DevExpress.Data.ColumnSortOrder.Ascending);
            }
        }

        /// <summary>
        /// Rebinds the attachments grid from ShareGridData, with ShareIconTemplate drawing the ICON
        /// column.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (Session["ShareGridData"] != null)
            {
                GrdAttachments.DataSource = (System.Data.DataTable)Session["ShareGridData"];
                ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new ShareIconTemplate();
            }
        }

        /// <summary>
        /// Applies the edited values to the session row found by key, adding a new row when the key
        /// is not found; every NewValues key must be a column name. The edit is then closed and
        /// cancelled so the grid does not write to its own data source, and this also happens when
        /// the session table is missing.
        /// </summary>
        protected void GRDRecep_OnRowUpdating(object sender, ASPxDataUpdatingEventArgs e)
        {
            if (Session["dtRecipients"] != null)
            {
                DataTable dtrecp = (DataTable)Session["dtRecipients"];
                ASPxGridView grid = (ASPxGridView)sender;
                DataRow dr = dtrecp.Rows.Find(e.Keys[0]);
                bool isNewRecord = false;
                if (dr == null)
                {
                    dr = dtrecp.NewRow();
                    isNewRecord = true;
                }

                IDictionaryEnumerator enumerator = e.NewValues.GetEnumerator();
                enumerator.Reset();
                while (enumerator.MoveNext())
                {
                    dr[enumerator.Key.ToString()] = enumerator.Value;
                }

                if (isNewRecord)
                    dtrecp.Rows.Add(dr);
                dtrecp.AcceptChanges();
                Session["dtRecipients"] = dtrecp;
            }

            GRDRecep.CancelEdit();
            e.Cancel = true;
        }

        protected void GRDRecep_RowValidating(object sender, ASPxDataValidationEventArgs e)
        {
            string pattern = @"^[\w.+-]+@[\w-]+(\.[\w-]+)*\.[a-zA-Z]{2,}$";
            foreach (object col in GRDRecep.Columns)
            {
                GridViewDataColumn dataColumn = col as GridViewDataColumn;
                if (dataColumn == null) continue;

                if (dataColumn.FieldName == "RecptOrder" || dataColumn.FieldName == "RecptID")
                    continue;
                if (e.NewValues[dataColumn.FieldName] == null)
                {
                    e.Errors[dataColumn] = "Value can't be blank.";
                }
                if (dataColumn.FieldName == "RecptEmail")
                {
                    bool isMatch = e.NewValues["RecptEmail"] != null && Regex.IsMatch(e.NewValues["RecptEmail"].ToString(), pattern);
                    if (e.NewValues["RecptEmail"] != null && isMatch == false)
                        e.Errors[dataColumn] = "Invalid Email-ID.";
                }
            }
        }

        /// <summary>
        /// Removes the row found by the key from the session table, or nothing when no row matches,
        /// and cancels so the grid does not delete by itself.
        /// </summary>
        protected void GRDRecep_RowDeleting(object sender, ASPxDataDeletingEventArgs e)
        {
            DataTable dtrecp = (DataTable)Session["dtRecipients"];
            DataRow dr = dtrecp.Rows.Find(e.Keys[0]);
            if (dr != null)
                dtrecp.Rows.Remove(dr);
            dtrecp.AcceptChanges();
            Session["dtRecipients"] = dtrecp;
            e.Cancel = true;

        }

        /// <summary>
        /// Sets the client Init handler to write the server-side text into the box,
        /// JavaScript-string encoded so quotes and backslashes in the text are escaped.
        /// </summary>
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                var txt = sender as ASPxTextBox;                
                txt.ClientSideEvents.Init = "function(s, e) {s.SetText('" + System.Web.HttpUtility.JavaScriptStringEncode(txt.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// For the RecptName combobox editor: binds it to the address book set in Page_Init and
        /// attaches the callback that fills in an email for a chosen name.
        /// </summary>
        protected void GRDRecep_CellEditorInitialize(object sender, ASPxGridViewEditorEventArgs e)
        {
            if (e.Column.FieldName == "RecptName")
            {
                ASPxComboBox box = (ASPxComboBox)e.Editor;
                box.DataBind();
                box.Callback += new CallbackEventHandlerBase(cmbRecptName_OnCallback);
            }
        }

        /// <summary>
        /// Page method returning the EMAILID of the first address book entry whose ENAME equals the
        /// given name, or an empty string when none does; quotes are doubled for the filter. Any
        /// exception, such as a missing address book in session, returns "0".
        /// </summary>
        [WebMethod]

        public static string GetEmailID(string Ename)
        {
            try
            {
                DataTable dt = (DataTable)System.Web.HttpContext.Current.Session["dtaddressbook"];
                string strEmailID = "";
                DataRow[] dr = dt.Select("ENAME='" + (Ename ?? "").Replace("'", "''") + "'");
                if (dr.Count() > 0)
                {
                    strEmailID = dr[0]["EMAILID"].ToString();
                }
                return strEmailID;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "0";
            }
        }

        /// <summary>
        /// Callback handler that looks up the name sent as the parameter. When a match is found it
        /// adds the email as an item, as both text and value, and selects it; with no match the box
        /// is left unchanged.
        /// </summary>
        private void cmbRecptName_OnCallback(object source, CallbackEventArgsBase e)
        {
            DataTable dt = (DataTable)Session["dtaddressbook"];
            string strEName = e.Parameter;
            ASPxComboBox cmbRecptName = (ASPxComboBox)source;
            DataRow[] dr = dt.Select("ENAME='" + (strEName ?? "").Replace("'", "''") + "'");
            if (dr.Count() > 0)
            {
                cmbRecptName.Items.Add(new ListEditItem(dr[0]["EMAILID"].ToString(), dr[0]["EMAILID"].ToString()));
                cmbRecptName.Value = dr[0]["EMAILID"].ToString();
            }
        }
    }
}
