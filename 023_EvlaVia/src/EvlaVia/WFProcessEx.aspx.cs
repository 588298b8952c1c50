/*
 * Renders one step of a running workflow instance so the user can review it and act on it: its
 * participants, documents, reference documents, previous comment, due date and transition actions.
 * On the first request Page_Load reads the query string, loads the instance and its current step,
 * decides whether the user may manage the workflow, and fills three attachment controls from
 * DataTables that AddUsers and AddDocs build up in ViewState under "dtUser" and "dtDoc". ViewState
 * also carries "CurInstanceDetails" and "IsWFManager" to later requests, because the instance
 * fields are only set during the first request. On a postback only an "AddUser" event argument is
 * handled: the participant table is rebuilt from the posted list and, for managers, saved as the
 * current participants. Due date edits are saved separately by dtDueDate_ValueChanged.
 */
using DevExpress.Web;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public partial class WFProcessEx : System.Web.UI.Page
    {
        /// <summary>
        /// Opened and closed only inside the first-request branch of Page_Load, so it stays null on
        /// postbacks.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        string TransID;
        int WFInstanceID;
        /// <summary>
        /// Set only on the first request; FillPreviousComments reads it, so it must be called after
        /// Page_Load has loaded the instance.
        /// </summary>
        JalraVex.MelranexWorkflow.WFInstance objWFInstance;
        JalraVex.MelranexWorkflow.WFSteps objWFSteps;
        /// <summary>
        /// The details entry of the process currently active in the instance; it is also copied
        /// into ViewState for postback handlers.
        /// </summary>
        JalraVex.MelranexWorkflow.WFinstanceDetails objCurInstanceDetails;
        /// <summary>
        /// Holds "F" unless the WFNODE query value says otherwise; with "F" the page sets the
        /// parent window's header text.
        /// </summary>
        string blnforWFNode = "F";

        #region Page Events
        /// <summary>
        /// Runs before controls load, so the dates formatted later follow the LNCulture app
        /// setting; passing false to CultureInfo ignores any user overrides of that culture in the
        /// operating system.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // Hides the calendar's clear and today buttons, so a manager can only pick an
                    // explicit date, and the picker's minimum date is set further down.
                    dtDueDate.CalendarProperties.ShowClearButton = false;
                    dtDueDate.CalendarProperties.ShowTodayButton = false;
                    blnforWFNode = string.IsNullOrEmpty(Request["WFNODE"]) ? "F" : Request["WFNODE"].ToString().Trim();
                    TransID = string.IsNullOrEmpty(Request["TRANSID"]) ? null : Request["TRANSID"].ToString().Trim();
                    // WFID and TREETAG are required: if either is missing, ToString on null throws
                    // and the catch block reports the error.
                    WFInstanceID = Convert.ToInt32(Request["WFID"].ToString().Trim());
                    hdnTreeFocusedNodeTag.Value = Request["TREETAG"].ToString().Trim();
                    hdnWFInstanceID.Value = WFInstanceID.ToString();

                    DocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    DocsAttachement.AllowDelete = false;
                    DocsAttachement.ShowLinkButton = false;
                    DocsAttachement.UserControlMode = UCAttachment.BrowseMode.FilesAndFolders;
                    DocsAttachement.ShowOnlyInitiator = false;
                    DocsAttachement.IsTriggeredByUser = false;
                    DocsAttachement.ShowWorkflowUser = false;

                    PartiAttachment.UserID = clsAppSetting.ApplicationSetting.UserID;
                    PartiAttachment.AllowDelete = false;
                    PartiAttachment.ShowLinkButton = false;
                    PartiAttachment.UserControlMode = UCAttachment.BrowseMode.Users;
                    PartiAttachment.ShowOnlyInitiator = true;
                    PartiAttachment.IsTriggeredByUser = false;
                    PartiAttachment.ShowWorkflowUser = true;

                    AttachDocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachDocsAttachement.AllowDelete = false;
                    AttachDocsAttachement.ShowLinkButton = false;
                    AttachDocsAttachement.UserControlMode = UCAttachment.BrowseMode.Files;
                    AttachDocsAttachement.ShowOnlyInitiator = false;
                    AttachDocsAttachement.IsTriggeredByUser = false;
                    AttachDocsAttachement.ShowWorkflowUser = false;


                    objWFInstance = new JalraVex.MelranexWorkflow.WFInstance(Convert.ToInt32(WFInstanceID));
                    // Only the first 10 characters of the document list are passed to the
                    // participant lookups; for example, a 25-character DocIDs is cut to 10, and a
                    // 6-character value is used whole.
                    string QueueDocID = objWFInstance.DocIDs.Length >= 10 ? objWFInstance.DocIDs.Substring(0, 10) : objWFInstance.DocIDs;

                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    Boolean blnisWFManager = false;
                    // Counts open instances (COMPLETED=0) with this ID whose manager list, as
                    // expanded by WF_GETUSERIDS, contains the user ID as a substring; a count
                    // above zero, or an admin user, makes the user a manager.
                    int iWFManagerNo = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + WFInstanceID.ToString() + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + clsAppSetting.ApplicationSetting.UserID + "%'",false));
                    if (clsAppSetting.ApplicationSetting.IsAdmin || iWFManagerNo > 0)
                    {
                        blnisWFManager = true;
                    }
                    else
                    {
                        blnisWFManager = false;
                    }

                    // pointer-events:none leaves the action rows visible but unclickable. WFLOWPBM
                    // always blocks them, WFLOWMW blocks them for non-managers, and WFLOWATM or
                    // any other tag leaves them active.
                    switch (Request["TREETAG"].ToString().Trim())
                    {
                        case "WFLOWPBM":
                            //no action buttons if selected from personal pending manager only                        
                            trButtons.Attributes.Add("style", "pointer-events:none;");
                            trDropdown.Attributes.Add("style", "pointer-events:none;");
                            break;
                        case "WFLOWMW":
                            //disable action buttons unless the user manages this workflow
                            if (blnisWFManager == false)
                            {
                                trButtons.Attributes.Add("style", "pointer-events:none;");
                                trDropdown.Attributes.Add("style", "pointer-events:none;");
                            }
                            break;
                        case "WFLOWATM":
                            break;
                    }

                    UpMain.Update();

                    objWFSteps = new JalraVex.MelranexWorkflow.WFSteps(objWFInstance.CurrentStep);
                    // Picks the details entry whose ProcessID matches the instance's current
                    // ProcessID. It must be stored in ViewState before any AddUsers call, because
                    // AddUsers reads it for one participant ID.
                    objCurInstanceDetails = objWFInstance.InstanceDetails.Find((JalraVex.MelranexWorkflow.WFinstanceDetails m) => m.ProcessID == objWFInstance.ProcessID);
                    this.ViewState["CurInstanceDetails"] = objCurInstanceDetails;
                    this.ViewState["IsWFManager"] = blnisWFManager;
                    string strUserName = "";

                    if (objCurInstanceDetails.NextParticipant != "")
                    {
                        // A lock value of "-1" or blank means the instance is unlocked and every
                        // listed next participant is shown; otherwise only the locking user is
                        // shown.
                        string InLock = objDB.cmdExecuteScalar("SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objWFInstance.InstanceID.ToString(), false).ToString();
                        if (InLock == "-1" || InLock.Trim() == "")
                        {
                            // Each participant ID is resolved to a display name by its prefix: UR
                            // from USERMASTER, GR from GROUPMASTER, WR through the workflow group
                            // lookup, and PR is expanded into its member IDs. IDs with any other
                            // prefix are passed to AddUsers, which adds no row for them.
                            List<string> PartiList = objCurInstanceDetails.NextParticipant.Split(new string[] { "," }, StringSplitOptions.None).ToList();
                            foreach (string DocId in PartiList)
                            {
                                if (DocId.StartsWith("UR"))
                                {
                                    strUserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + DocId.Replace("'", "''") + "'", false);
                                }
                                else if (DocId.StartsWith("GR"))
                                {
                                    strUserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + DocId.Replace("'", "''") + "'", false);
                                }
                                else if (DocId.StartsWith("WR"))
                                {
                                    strUserName = Common.GetWFUserGroupNameProcess(DocId, objCurInstanceDetails.ProcessID, QueueDocID);
                                }
                                else if (DocId.StartsWith("PR"))
                                {
                                    // A PR entry that resolves to an empty string is skipped;
                                    // otherwise its comma-separated members are added one by one,
                                    // and the PR ID itself gets no row.
                                    strUserName = Common.GetUserFromUserIndexProcess(DocId, QueueDocID);
                                    if (strUserName == "") continue;
                                    List<string> pList = strUserName.Split(new char[] { ',' }).ToList();
                                    foreach (string usr in pList)
                                    {
                                        // Members already present in NextParticipant are skipped,
                                        // so they are not listed twice when the outer loop reaches
                                        // them directly.
                                        if (objCurInstanceDetails.NextParticipant.Contains(usr) == false)
                                        {
                                            if (usr.StartsWith("UR"))
                                            {
                                                strUserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + usr.Replace("'", "''") + "'", false);
                                            }
                                            else if (usr.StartsWith("GR"))
                                            {
                                                strUserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + usr.Replace("'", "''") + "'", false);
                                            }
                                            AddUsers(usr, strUserName);
                                        }
                                    }
                                    // Skips the AddUsers call at the bottom of the loop, because
                                    // the members have already been added.
                                    continue;
                                }

                                AddUsers(DocId, strUserName);
                            }
                        }
                        else
                        {
                            // With a lock in place, the lock value is used as a user ID, and the
                            // locking user becomes the only participant row.
                            strUserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + InLock.Replace("'", "''") + "'", false);
                            AddUsers(InLock, strUserName);
                        }
                    }

                    // The ViewState table is still null if no participant was added, and the
                    // control gets no rows.
                    PartiAttachment.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                    string str = PartiAttachment.GetItemList;
                    Boolean blnShowWorkflowUser = PartiAttachment.ShowWorkflowUser;
                    Boolean blnShowOnlyInitiator = PartiAttachment.ShowOnlyInitiator;
                    Boolean blnIsTriggeredByUser = PartiAttachment.IsTriggeredByUser;

                    UpdParti.Update();
                    if (objWFInstance.DocIDs != "")
                    {
                        // Only a comma-separated list fills the document control. A single ID
                        // hides the document row, and an empty DocIDs skips this block and leaves
                        // the row visible.
                        if (objWFInstance.DocIDs.Contains(","))
                        {
                            List<string> lstDocs = objWFInstance.DocIDs.Split(new string[] { "," }, StringSplitOptions.None).ToList();
                            foreach (string DocId in lstDocs)
                            {
                                // IDs starting with FL are looked up as files in CONTAINER; any
                                // other ID is treated as a folder in FOLDERSTRUCTURE. Both return
                                // the full name path.
                                if (DocId.StartsWith("FL"))
                                {
                                    strUserName = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + DocId.Replace("'", "''") + "'", false);
                                }
                                else
                                {
                                    strUserName = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + DocId.Replace("'", "''") + "'", false);
                                }

                                AddDocs(strUserName, DocId);
                            }

                            DocsAttachement.AssignDatasource = (DataTable)this.ViewState["dtDoc"];
                            UpdDocs.Update();
                        }
                        else
                        {
                            trDocs.Visible = false;
                        }
                    }

                    // Clears the document table after it has been bound, so the following AddDocs
                    // calls start a new table that holds only reference and action-attached
                    // documents.
                    this.ViewState["dtDoc"] = null;

                    if (objWFSteps.REFDOCIDS != "")
                    {
                        List<string> lstDocs = objWFSteps.REFDOCIDS.Split(new string[] { "," }, StringSplitOptions.None).ToList();
                        foreach (string docid in lstDocs)
                        {
                            // Reference documents of the current step are all looked up as files;
                            // a result of "-1" is skipped. The added rows carry RefID "REFDOC" so
                            // their tooltip marks them as reference documents.
                            strUserName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + docid.Replace("'", "''") + "'", false).ToString();
                            if (strUserName != "-1")
                                AddDocs(strUserName, docid, null, "REFDOC");
                        }
                    }

                    // Collects documents attached by user actions in every process of the
                    // instance, not only the current one. Each row's RefID is the action's ID, so
                    // its tooltip shows that action's step, user, date and comment.
                    foreach (JalraVex.MelranexWorkflow.WFinstanceDetails objInstanceDetails in objWFInstance.InstanceDetails)
                    {
                        foreach (JalraVex.MelranexWorkflow.WFUserActions objWFUserActions in objInstanceDetails.UserActions)
                        {
                            if (objWFUserActions.AttachDocsID != "")
                            {
                                int i = 0;
                                // Names split on "♠" are matched by position with IDs split on
                                // ","; empty names are skipped but still advance i. For example,
                                // names "a♠♠b" with IDs "X,Y,Z" add a with X and b with Z, and any
                                // names beyond the count of IDs are ignored.
                                foreach (string docname in objWFUserActions.AttachDocsName_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToList())
                                {
                                    if (docname != "" && i < objWFUserActions.AttachDocsID.Split(new string[] { "," }, StringSplitOptions.None).Length)
                                    {
                                        AddDocs(docname, objWFUserActions.AttachDocsID.Split(new string[] { "," }, StringSplitOptions.None)[i].ToString(), null, objWFUserActions.UserActionID.ToString());
                                    }
                                    i++;
                                }
                            }

                        }
                    }

                    // Non-null only if at least one reference or action document was added after
                    // the reset above.
                    if (this.ViewState["dtDoc"] != null)
                    {
                        AttachDocsAttachement.AssignDatasource = (DataTable)this.ViewState["dtDoc"];

                        UpdAttachment.Update();
                    }

                    FillPreviousComments();

                    // Managers get an editable participant list and a due date picker that cannot
                    // go before today; other users see the due date only as label text.
                    if (blnisWFManager)
                    {
                        PartiAttachment.AllowDelete = true;
                        PartiAttachment.ShowLinkButton = true;
                        PartiAttachment.AddLinkCaption = Resources.Resource.AppEdit;

                        dtDueDate.ClientVisible = true;
                        lblDue.Text = "Due:";
                        dtDueDate.Text = Convert.ToDateTime(objCurInstanceDetails.DueDate).ToShortDateString();
                        dtDueDate.MinDate = System.DateTime.Today.Date;
                    }
                    else
                    {
                        dtDueDate.ClientVisible = false;
                        lblDue.Text = string.Format("Due: {0}", Convert.ToDateTime(objCurInstanceDetails.DueDate).ToShortDateString());
                    }


                    // Up to four transitions are shown as buttons and more as a combo box, both
                    // ordered by ORDERNO.
                    if (objWFSteps.STEPTRANSITIONS.Count() <= 4)
                    {
                        trDropdown.Visible = false;
                        HtmlGenericControl Row1 = new HtmlGenericControl("tr");
                        HtmlGenericControl divControl = new HtmlGenericControl("td");
                        // Every button goes into the same cell, so the four or fewer buttons share
                        // one table row.
                        foreach (JalraVex.MelranexWorkflow.WFStepTransitions i in objWFSteps.STEPTRANSITIONS.OrderBy(o => o.ORDERNO))
                        {
                            ASPxButton btnOK = new ASPxButton();

                            btnOK.ID = i.TRANSID;
                            // Names longer than 13 characters are cut to 13 plus "..." (a
                            // 20-character name shows 16 characters), and the title attribute
                            // keeps the full name as a hover text.
                            if (i.ACTIONNAME.Length > 13)
                            {
                                btnOK.Text = i.ACTIONNAME.Substring(0, 13) + "...";
                            }
                            else
                            {
                                btnOK.Text = i.ACTIONNAME;
                            }
                            btnOK.Attributes.Add("title", i.ACTIONNAME);
                            btnOK.Width = Unit.Pixel(110);
                            // Buttons do not post back; clicking calls the client function
                            // WFActionClick with the transition ID, the JavaScript-encoded action
                            // name and the instance ID.
                            btnOK.AutoPostBack = false;
                            btnOK.Attributes.Add("onclick", "WFActionClick('" + i.TRANSID + "','" + HttpUtility.JavaScriptStringEncode(i.ACTIONNAME) + "'," + WFInstanceID.ToString() + ")");
                            divControl.Controls.Add(btnOK);
                            divControl.Attributes.Add("style", "padding-right:3px;width:110px;vertical-align:middle;");
                            Row1.Controls.Add(divControl);
                        }
                        PlaceHolder1.Controls.Add(Row1);
                    }
                    else
                    {
                        trButtons.Visible = false;
                        DataTable dtDropDown = new DataTable();
                        dtDropDown.Columns.Add("TRANSID");
                        dtDropDown.Columns.Add("ACTIONNAME");

                        foreach (JalraVex.MelranexWorkflow.WFStepTransitions i in objWFSteps.STEPTRANSITIONS.OrderBy(o => o.ORDERNO))
                        {                            
                            
                            dtDropDown.Rows.Add(new object[] {i.TRANSID, i.ACTIONNAME});                            
                        }

                        cmbTransition.DataSource = dtDropDown;
                        cmbTransition.ValueField = "TRANSID";
                        cmbTransition.TextField = "ACTIONNAME";
                        cmbTransition.DataBind();
                        // A TRANSID from the query string preselects that transition in the combo
                        // box.
                        if (TransID != null)
                        {
                            cmbTransition.Value = TransID;
                        }
                    }

                    objDB.closeConnection();

                    if (blnforWFNode == "F")
                    {
                        // The resource title is joined into the format string itself, so a {0} in
                        // it is replaced by the step name.
                        string newstr = string.Format(@"window.parent._GeneralWindowNoRefresh.SetHeaderText('" + Resources.Resource.WFProcessTitle + "'); blnforWFNode='F'", objWFSteps.STEPNAME);
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", newstr, true);
                    }

                    objWFInstance.Dispose();
                    objWFSteps.Dispose();
                }
                else
                {
                    // The argument is split on "::": part 1 holds the IDs, part 2 the names and
                    // part 4 the form name. For example,
                    // "AddUser::UR1,GR2::NameA,NameB::r1,r2::CURPARTICIPANTS" yields two rows. If
                    // there are fewer names than IDs, indexing throws and the catch block reports
                    // it.
                    if (Request[postEventArgumentID].Contains("AddUser"))
                    {
                        // Clearing the table first means the participant list is rebuilt only from
                        // the posted IDs, not added to the earlier rows.
                        this.ViewState["dtUser"] = null;

                        string[] strUserids = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] strUserNames = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] strroles = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                        string frmName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];

                        for (int i = 0; i < strUserids.Length; i++)
                        {
                            AddUsers(strUserids[i].Trim(), strUserNames[i].Trim());

                        }

                        Common.CheckUserLogin(false);
                        // The list is saved only for the CURPARTICIPANTS form and only when the
                        // first request marked the user as a manager; an empty list is not saved
                        // and shows a different message.
                        if (frmName == "CURPARTICIPANTS" && Convert.ToBoolean(this.ViewState["IsWFManager"]))
                        {
                            PartiAttachment.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                            if (PartiAttachment.ItemCount != 0)
                            {
                                string strNextparticipants = PartiAttachment.GetItemList.ToString();
                                string nextparticipantsName = PartiAttachment.GetItemNameList.ToString();

                                JalraVex.MelranexWorkflow.WFinstanceDetails Inst = new JalraVex.MelranexWorkflow.WFinstanceDetails();

                                // The process to update comes from the ViewState copy, because the
                                // instance fields are not loaded on postbacks.
                                Inst.UpdateCurrentParticipants(((JalraVex.MelranexWorkflow.WFinstanceDetails)this.ViewState["CurInstanceDetails"]).ProcessID.ToString(), strNextparticipants, nextparticipantsName);
                                Inst.Dispose();

                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W27);
                            }
                            else
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W29);
                            }
                            UpdParti.Update();
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                // objDB is non-null only if the failure came after the first-request branch had
                // created it, so the open connection is released before the error is shown.
                if (objDB != null) objDB.closeConnection();
                Common.Error_Display(exp);
            }
        }
        #endregion Page Events

        #region Methods
        /// <summary>
        /// Fills the comment box and its caption "{0} on {1}" with the comment that led to the
        /// current step. The caption shows the author, then the short date and short time of the
        /// action.
        /// </summary>
        private void FillPreviousComments()
        {
            try
            {
                string strMessage = "{0} on {1}";

                if (objCurInstanceDetails.PrevProcessID != 0)
                {
                    JalraVex.MelranexWorkflow.WFinstanceDetails objPrevInstanceDetails = objWFInstance.InstanceDetails.Find((JalraVex.MelranexWorkflow.WFinstanceDetails m) => m.ProcessID == objCurInstanceDetails.PrevProcessID);
                    // Each action of the previous process overwrites the text and caption, so the
                    // last action in the list is the one shown.
                    foreach (JalraVex.MelranexWorkflow.WFUserActions userActions in objPrevInstanceDetails.UserActions)
                    {
                        txtUserComments.Text = userActions.Comments;
                        lblComment.Text = string.Format(strMessage, userActions.UserFullname, userActions.ActionDate.Value.ToShortDateString() + " " + userActions.ActionDate.Value.ToShortTimeString());
                    }
                    objPrevInstanceDetails.Dispose();
                }
                else
                {
                    // Without a previous process the comment is the instance's initiating comment.
                    // A manual trigger credits the initiator, and any other trigger credits a
                    // fixed system label.
                    txtUserComments.Text = objWFInstance.Comments;
                    if (objWFInstance.TriggerType == JalraVex.WFTriggerType.Manual)
                    {
                        lblComment.Text = string.Format(strMessage, objWFInstance.InitiatedBy_Log, objWFInstance.InitiateDate.Value.ToShortDateString() + " " + objWFInstance.InitiateDate.Value.ToShortTimeString());
                    }
                    else
                    {
                        lblComment.Text = string.Format(strMessage, "Melranex System", objWFInstance.InitiateDate.Value.ToShortDateString() + " " + objWFInstance.InitiateDate.Value.ToShortTimeString());

                    }
                }
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
            }
        }

        /// <summary>
        /// The new date is saved only if it differs from the due date stored on the first request
        /// and the user is a manager. The ViewState copy is not updated after saving, so later
        /// changes are still compared with that first date.
        /// </summary>
        protected void dtDueDate_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                DateTime dt = Convert.ToDateTime(((JalraVex.MelranexWorkflow.WFinstanceDetails)this.ViewState["CurInstanceDetails"]).DueDate);
                if (dtDueDate.Date != dt && Convert.ToBoolean(this.ViewState["IsWFManager"]))
                {
                    JalraVex.MelranexWorkflow.WFinstanceDetails Inst = new JalraVex.MelranexWorkflow.WFinstanceDetails();

                    Inst.UpdateDueDate(((JalraVex.MelranexWorkflow.WFinstanceDetails)this.ViewState["CurInstanceDetails"]).ProcessID.ToString(), Convert.ToDateTime(dtDueDate.Date));
                    Inst.Dispose();
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W28);
                }
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
            }
        }

        /// <summary>
        /// Builds the hover text for a document row. An empty RefID gives the path, "REFDOC" gives
        /// a fixed text, and any other value is read as a user action ID. If the value is not
        /// numeric or the action cannot be loaded, the error is reported and an empty string is
        /// returned.
        /// </summary>
        private string GetAttachedDocumentTooltip(string RefID, string FileNamePath)
        {
            string strMessage;
            try
            {
                if (RefID == "" || RefID == null)
                {
                    return FileNamePath;
                }

                if (RefID == "REFDOC")
                {
                    return "Reference document associated with this step.";
                }

                strMessage = "Step: {0}{1}By: {2}{3}Date: {4}{5}Comments: {6}";

                using (JalraVex.MelranexWorkflow.WFUserActions objWFUserActions = new JalraVex.MelranexWorkflow.WFUserActions(Convert.ToInt32(RefID)))
                {
                    // Step, user, date and comments are joined by "\n\r" separators, one field per
                    // line.
                    strMessage = string.Format(strMessage, new object[] { objWFUserActions.StepName, "\n\r", objWFUserActions.UserFullname, "\n\r", objWFUserActions.ActionDate, "\n\r", objWFUserActions.Comments });
                }

                return strMessage;
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
                return "";
            }
        }

        /// <summary>
        /// Adds one row to the ViewState "dtDoc" table, creating it with seven string columns if it
        /// does not exist yet, and writes the table back to ViewState.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, string RefID = "")
        {
            try
            {
                DataTable dtDoc = new DataTable();
                if (this.ViewState["dtDoc"] == null)
                {
                    dtDoc.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("REFID", System.Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)this.ViewState["dtDoc"];
                }

                DataRow Row;
                string iconpath = null;

                // Files (FL IDs) and the "LC" icon ID get an icon named after the file extension;
                // for example, "report.pdf" looks for images\Folder\pdf.png. If that image does
                // not exist, the given icon ID or others.png is used.
                if (FFID.Trim().StartsWith("FL") || IconID == "LC")
                {
                    iconpath = System.IO.Path.GetExtension(Filename).Replace(".", "");
                    if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Folder\" + iconpath + ".png")))
                    {
                        iconpath = string.Format(@"images\Folder\{0}.png", iconpath);
                    }
                    else
                    {
                        iconpath = IconID != null ? IconID : string.Format(@"images\Folder\others.png");
                    }
                }
                else
                {
                    if (IconID != null)
                    {
                        iconpath = IconID == null ? @"images\Folder\1.png" : IconID;
                    }
                    else
                    {
                        iconpath = @"images\Folder\1.png";
                    }
                }

                // Removes the main node name and its backslash from the front; with a main node
                // "Root", "Root\A\b.txt" becomes "A\b.txt".
                if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + @"\"))
                {
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                }

                // ISCHECKOUT is "COM" when the current user has the item checked out, "CO" when
                // someone else has it, and empty when it is not checked out.
                using (ClsCheckInOut objCheckOut = new ClsCheckInOut())
                {
                    if (objCheckOut.IsCheckOut(FFID))
                    {
                        if (objCheckOut.IsCheckoutByMe(FFID))
                        {
                            Row = dtDoc.NewRow();

                            Row["ICON"] = iconpath;
                            // Only the last path segment is displayed, while the tooltip gets the
                            // full path or action details.
                            Row["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            Row["FILENAMEPATH"] = GetAttachedDocumentTooltip(RefID, Filename);
                            Row["ATTACHMENTID"] = FFID;
                            Row["SRNO"] = "";
                            Row["ISCHECKOUT"] = "COM";
                            Row["REFID"] = RefID;

                            dtDoc.Rows.Add(Row);
                        }
                        else
                        {
                            Row = dtDoc.NewRow();

                            Row["ICON"] = iconpath;
                            Row["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            Row["FILENAMEPATH"] = GetAttachedDocumentTooltip(RefID, Filename);
                            Row["ATTACHMENTID"] = FFID;
                            Row["SRNO"] = "";
                            Row["ISCHECKOUT"] = "CO";
                            Row["REFID"] = RefID;

                            dtDoc.Rows.Add(Row);
                        }
                    }
                    else
                    {
                        Row = dtDoc.NewRow();

                        Row["ICON"] = iconpath;
                        Row["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                        Row["FILENAMEPATH"] = GetAttachedDocumentTooltip(RefID, Filename);
                        Row["ATTACHMENTID"] = FFID;
                        Row["SRNO"] = "";
                        Row["ISCHECKOUT"] = "";
                        Row["REFID"] = RefID;

                        dtDoc.Rows.Add(Row);
                    }
                }

                this.ViewState["dtDoc"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
            }
        }

        /// <summary>
        /// Appends one participant row to the ViewState "dtUser" table, which has the same columns
        /// as the document table except REFID. The table is created on the first call, and the
        /// row's icon is chosen by the ID's prefix.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dtDoc = new DataTable();
                if (this.ViewState["dtUser"] == null)
                {
                    dtDoc.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)this.ViewState["dtUser"];
                }

                DataRow Row;

                if (UserID.Trim().StartsWith("WR"))
                {
                    Row = dtDoc.NewRow();
                    // WR0005 gets the initiator icon, and its name is looked up again for the
                    // current process, so the UserName passed in is replaced. This needs
                    // CurInstanceDetails to be in ViewState already.
                    if (UserID.Trim() == "WR0005")
                    {
                        Row["ICON"] = @"images\WorkFlow\wf-initiator.png";
                        UserName = Common.GetWFUserGroupNameProcess(UserID, ((JalraVex.MelranexWorkflow.WFinstanceDetails)this.ViewState["CurInstanceDetails"]).ProcessID, "");
                    }
                    else if (UserID.Trim() == "WR0006")
                    {
                        Row["ICON"] = @"images\WorkFlow\list_users.png";
                    }
                    else
                    {
                        Row["ICON"] = @"images\WorkFlow\Aqua_Ball.png";
                    }

                    Row["ATTACHMENTNAME"] = UserName;
                    Row["FILENAMEPATH"] = UserName;
                    Row["ATTACHMENTID"] = UserID;
                    Row["SRNO"] = "";
                    Row["ISCHECKOUT"] = "";

                    dtDoc.Rows.Add(Row);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    Row = dtDoc.NewRow();

                    Row["ICON"] = @"images\WorkFlow\user.png";
                    Row["ATTACHMENTNAME"] = UserName;
                    Row["FILENAMEPATH"] = UserName;
                    Row["ATTACHMENTID"] = UserID;
                    Row["SRNO"] = "";
                    Row["ISCHECKOUT"] = "";

                    dtDoc.Rows.Add(Row);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    Row = dtDoc.NewRow();

                    Row["ICON"] = @"images\WorkFlow\group.png";
                    Row["ATTACHMENTNAME"] = UserName;
                    Row["FILENAMEPATH"] = UserName;
                    Row["ATTACHMENTID"] = UserID;
                    Row["SRNO"] = "";
                    Row["ISCHECKOUT"] = "";

                    dtDoc.Rows.Add(Row);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    Row = dtDoc.NewRow();

                    Row["ICON"] = @"images\WorkFlow\list_users.png";
                    Row["ATTACHMENTNAME"] = UserName;
                    Row["FILENAMEPATH"] = UserName;
                    Row["ATTACHMENTID"] = UserID;
                    Row["SRNO"] = "";
                    Row["ISCHECKOUT"] = "";

                    dtDoc.Rows.Add(Row);
                }

                // The table is saved even when the prefix matched no branch, so an unknown ID
                // still creates the empty table on the first call.
                this.ViewState["dtUser"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
            }
        }

        /// <summary>
        /// Removes every row whose ATTACHMENTID equals the given ID, including duplicates, and
        /// stores the table as the participant list.
        /// </summary>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {
                // Looping from the end keeps the indexes of rows not yet checked valid after
                // RemoveAt shifts the later rows down.
                for (int i = (dtDoc.Rows.Count - 1); i >= 0; i--)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                    }
                }

                this.ViewState["dtUser"] = dtDoc;
            }
            catch (Exception exp)
            {
                Common.Error_Display(exp);
            }
        }
        #endregion Methods
    }
}
