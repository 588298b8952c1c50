/*
 * Runs the page that creates or edits a task of type "P" (Personal), "TO" (Task Out) or "TI" (Task
 * In), together with the documents attached to it. On the first request Page_Load reads the query
 * string, seeds the due date and any documents passed in, then calls FillTaskDetails and SetupUI.
 * On postbacks it acts on command strings sent in the __EVENTARGUMENT field: refresh notes or
 * members, add or remove documents, check a document out or undo that. The attached documents live
 * in a DataTable kept in ViewState["dtDoc"], alongside the '#'-separated hidden fields HdnFileIDs,
 * HdnAddedFileNames and HdnRemovedFileNames. BtnSave_Click writes the task through stored
 * procedures, then compares the form with the baseline values FillTaskDetails stored in ViewState
 * to decide which events, notifications and emails to send.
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
using System.Collections.Generic;
using JalraVex;

namespace EvlaVia
{
    public partial class DocumentTask : System.Web.UI.Page
    {
        #region "Variables"
        /// <summary>
        /// Task ID from the "TID" query value; an empty string means a new task. Like the other
        /// fields here, it is filled again on every request, because only ViewState and control
        /// state survive between postbacks.
        /// </summary>
        private string TaskID;
        private string TaskMode;
        /// <summary>
        /// strTaskType holds the raw "TaskType" query value, one of "P", "TO" or "TI". strUserName
        /// and strUserId hold the signed-in user's name and ID from the application settings.
        /// </summary>
        private string strTaskType, strUserName, strUserId;
        private bool NewTask;
        private string Sch_StartDate;
        /// <summary>
        /// Set only when the "viewtype" query value exists; it chooses how the due date is seeded
        /// from STARTDATE.
        /// </summary>
        private string CalViewType;
        /// <summary>
        /// Shared by FillTaskDetails, FillAllUsers and FillTaskUsers, which load the tables "ALL
        /// USERS" and "MEMBER USERS" into it by name.
        /// </summary>
        private DataSet DSTask = new DataSet();
        private DateTime StartDate;
        #endregion
        /// <summary>
        /// Sets both the formatting culture and the UI culture from the "LNCulture" app setting
        /// before the base call. Because of this, the Convert.ToDateTime calls and the short-date
        /// strings later on follow that culture. Passing false ignores the user's local overrides
        /// of that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Runs on every request. The first load seeds the form, and postbacks dispatch on the
        /// event argument. Errors go to Common.Error_Display, and the finally block always queues
        /// client script.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Client script appended after HideProcessWindow() in the finally block; only a
            // successful check-out sets it.
            string strScript = "";

            try
            {
                // The login check runs before any query value is read.
                Common.CheckUserLogin(false);

                if (Request["viewtype"] != null)
                { CalViewType = Request["viewtype"].Trim(); }

                // TaskType and TID are both required. If either is absent, Trim throws and the
                // catch block reports the error.
                strTaskType = Request["TaskType"].Trim();
                TaskID = Request["TID"].Trim();
                // "N" means a new task and "E" an existing one; SetupUI switches panels on this
                // value.
                TaskMode = TaskID == "" ? "N" : "E";
                // For day and week calendar views, STARTDATE becomes the due date and is stored in
                // ViewState["STARTDATE"] on every request, postbacks included. BtnSave_Click later
                // sends it as the creation date.
                if (CalViewType == "Day" || CalViewType == "WorkWeek" || CalViewType == "FullWeek")
                {
                    if (Request["STARTDATE"] != null)
                    {
                        Sch_StartDate = Request["STARTDATE"].ToString();
                        StartDate = Convert.ToDateTime(Sch_StartDate);
                        ViewState["STARTDATE"] = StartDate; DtDueDate.Date = StartDate;
                    }
                }
                strUserName = clsAppSetting.ApplicationSetting.UserFullName;
                strUserId = clsAppSetting.ApplicationSetting.UserID;
                // Same test as TaskMode, kept as a bool for the save and event logic.
                NewTask = (TaskID == "" ? true : false);

                GrdNotes.ControlStyle.BackColor = System.Drawing.Color.White;

                // Both validators are switched off on every load; BtnSave_Click switches them off
                // again before it reads the form.
                CompareValidator1.Enabled = false;
                ValidDueDate.Enabled = false;

                // Today's date as a short date string in the culture set in InitializeCulture.
                CompareValidator1.ValueToCompare = DateTime.Now.ToShortDateString();

                // First request: seed documents and the due date, then load the task and set up
                // the UI.
                if (!this.IsPostBack)
                {
                    if (TaskID == "")
                    {
                        // A single file or folder ID passed without MULTIPLESELECT is attached as
                        // the starting document of a new task.
                        if (Request["FID"] != null && Request["MULTIPLESELECT"] == null)
                        {
                            {
                                DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                                objclsSQLDBOperation.OpenConnection();
                                string strFileFolderName = "";
                                // The literal text "null" is treated the same as a missing ICON
                                // value.
                                string strIconID = Request["ICON"] == "null" || Request["ICON"] == null ? null : Request["ICON"].ToString();
                                // IDs starting with "FL" are looked up in CONTAINER as files; any
                                // other ID is looked up in FOLDERSTRUCTURE as a folder.
                                if (Request["FID"].StartsWith("FL"))
                                {
                                    strFileFolderName = objclsSQLDBOperation.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" + SqlEscape(Request["FID"]) + "'", false).ToString();
                                }
                                else
                                {
                                    // The folder query returns the name and the integer icon ID
                                    // joined by a comma. For example, "Reports,3" gives the icon
                                    // images\Folder\3.png (unless ICON was passed) and the name
                                    // "Reports".
                                    strFileFolderName = objclsSQLDBOperation.cmdExecuteScalar("SELECT  FOLDERNAME + ',' + CONVERT(VARCHAR,CAST(ICONID AS INTEGER)) FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlEscape(Request["FID"]) + "'", false).ToString();
                                    strIconID = strIconID == null ? string.Format(@"images\Folder\{0}.png", strFileFolderName.Substring(strFileFolderName.LastIndexOf(",") + 1)) : strIconID;
                                    strFileFolderName = strFileFolderName.Substring(0, strFileFolderName.IndexOf(","));
                                }
                                objclsSQLDBOperation.closeConnection();

                                string strPath = null;
                                // The result of GetPath picks which text is passed to AddDocs as
                                // the file name and whether the document is flagged as newly
                                // added.
                                strPath = Common.GetPath(Request["FID"], "N");
                                if (strPath == "False>False")
                                {
                                    // When GetPath returns "False>False", the path is rebuilt from
                                    // the ID and the name just queried. This branch passes no icon
                                    // and added=false, so the name is not recorded in
                                    // HdnAddedFileNames.
                                    strPath = Request["FID"] + ">" + strFileFolderName;
                                    AddDocs(strPath.Substring(strPath.LastIndexOf("\\") + 1), Request["FID"]);
                                }
                                else if (strPath.Contains("\\"))
                                {
                                // A path containing a backslash passes the text after its last
                                // backslash, and marks the document as added so saving logs a
                                // DocumentAdded event for it.
                                AddDocs(strPath.Substring(strPath.LastIndexOf("\\") + 1), Request["FID"], strIconID, true);
                                }
                                else
                                {
                                    // Otherwise the text after the last '>' is used, with added
                                    // left false.
                                    AddDocs(strPath.Substring(strPath.LastIndexOf(">") + 1), Request["FID"], strIconID);
                                }
                            }
                        }
                        else if (Request["MULTIPLESELECT"] == "TRUE")
                        {
                            // Multiple selection sends three parallel comma lists that are read by
                            // the same index. For example, FID "FL1,FL2" goes with FNAME
                            // "a.doc,b.pdf" and two ICON entries. FNAME or ICON with fewer entries
                            // than FID throws inside the loop.
                            string[] FileIDsArray = Request["FID"].Split(',');
                            string[] FileNameArray = Request["FNAME"].Split(',');
                            string[] IconIdArray = Request["ICON"].Split(',');

                            for (int intCount = 0; intCount < FileIDsArray.Length; intCount++)
                            {
                                AddDocs(FileNameArray[intCount].Trim(), FileIDsArray[intCount].Trim(), IconIdArray[intCount].Trim(), true);
                            }
                        }
                        // Month and Timeline views require STARTDATE. The due date is that day at
                        // the current clock time plus one day: a STARTDATE of 5 March at 14:20:10
                        // gives 6 March 14:20:10. This value also replaces ViewState["STARTDATE"].
                        if (Request["viewtype"] == "Month" || Request["viewtype"] == "Timeline")
                        {
                            Sch_StartDate = Request["STARTDATE"].ToString();
                            StartDate = Convert.ToDateTime(Sch_StartDate);
                            DtDueDate.Date = new DateTime(StartDate.Year, StartDate.Month, StartDate.Day, DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second).AddDays(1);
                            ViewState["STARTDATE"] = DtDueDate.Value;
                        }
                        else if (Request["viewtype"] == "Day" || Request["viewtype"] == "WorkWeek" || Request["viewtype"] == "FullWeek")
                        {
                            // StartDate was read from STARTDATE above, but only when STARTDATE was
                            // sent.
                            DtDueDate.Value = StartDate;
                        }
                        else
                        {
                            // Without a calendar view, the due date defaults to 24 hours from now.
                            DtDueDate.Value = DateTime.Now.AddDays(1);
                        }
                        ViewState["DUEDATE"] = DtDueDate.Value;
                    }

                    // FillTaskDetails must run before SetupUI, so that SetupUI's visibility and
                    // read-only settings are applied on top of the loaded data.
                    FillTaskDetails(TaskID);

                    // BtnSave_Click calls ToString on this entry, so it has to exist before any
                    // save. DtDueDate_DateChanged sets it to 1 when the date differs from the
                    // loaded one.
                    ViewState["DueDateChanged"] = 0;
                    SetupUI();

                    // Overrides the visibility SetupUI gives this label for TO and TI, so the
                    // label stays hidden on the first render.
                    LblAssignedBy.Visible = false;
                }
                else
                {
                    // Postbacks raised by client script carry a command string in __EVENTARGUMENT;
                    // the checks below test for each command in turn.
                    if (Request[postEventArgumentID] == "RefreshTaskNotes")
                    {
                        FillTaskNotes(TaskID);
                        UpdatePanel6.Update();
                    }
                    if (Request[postEventArgumentID] == "RefreshTaskMembers")
                    {
                        // Rebinds the member list, then removes every user already in
                        // LstSelectedUsers, matching by user ID, so no user appears in both lists.
                        FillTaskUsers(clsAppSetting.ApplicationSetting.UserID);
                        for (int cnt = 0; cnt < LstSelectedUsers.Items.Count; cnt++)
                        {
                            ListItem li = LstUsers.Items.FindByValue(LstSelectedUsers.Items[cnt].Value);
                            if (li != null)
                            {
                                LstUsers.Items.Remove(li);
                            }
                        }
                        UpdatePanel4.Update();
                    }

                    // Expected format is "…::ids::names::icons", with each segment a comma list
                    // read by the same index. For example,
                    // "AddDocs::FL1,FL2::a.doc,b.pdf::i1.png,i2.png" adds two documents, both
                    // marked as added.
                    if (Request[postEventArgumentID].Contains("AddDocs"))
                    {
                        string[] strFileID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] strFilename = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] strIconId = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                        for (int intCount = 0; intCount < strFileID.Length; intCount++)
                        {
                            AddDocs(strFilename[intCount].Trim(), strFileID[intCount].Trim(), strIconId[intCount].Trim(), true);
                        }
                        UpdatePanel1.Update();
                    }
                    if (Request[postEventArgumentID].Contains("RemoveDocs"))
                    {
                        // Expected format is "…::fileId::fileName"; the name is what gets recorded
                        // as removed.
                        string strFileID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1];
                        string strFilename = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2];
                        RemoveDoc(strFileID, strFilename);
                        UpdatePanel1.Update();
                    }

                    // This command uses "##" as its separator. An "UndoCheckOut##…" argument
                    // therefore does not contain "CheckOut::" and does not also trigger the
                    // check-out branch below.
                    if (Request[postEventArgumentID].Contains("UndoCheckOut"))
                    {
                        string strFileID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                        string strFolderID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];
                        
                            // Needs the UNDOCHECKOUT right on the file. The grid row is updated
                            // and rebound before UndoCheckout runs, and the file must already be a
                            // row in dtDoc, or the [0] index throws.
                            if (Common.FileFolderRight(strFileID, RIGHT.UNDOCHECKOUT))
                            {
                                DataTable dt = new DataTable();
                                dt = (DataTable)ViewState["dtDoc"];
                                // An empty CHECKEDOUT value is the same "not checked out" marker
                                // that AddDocs writes.
                                dt.Select("FILEID = '" + SqlEscape(strFileID) + "'")[0]["CHECKEDOUT"] = "";
                                dt.AcceptChanges();
                                ViewState["dtDoc"] = dt;
                                DVDocs.DataSource = dt;
                                DVDocs.DataBind();
                                using (ClsCheckInOut objCheckInOut = new ClsCheckInOut())
                                {
                                    objCheckInOut.UndoCheckout(strFileID, strFolderID, false, clsAppSetting.ApplicationSetting.UserID);
                                }
                            }
                            else
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                            }
                    }
                    if (Request[postEventArgumentID].Contains("CheckOut::"))
                    {
                        string strFileID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1];
                        string strFolderID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2];
                        DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objclsSQLDBOperation.OpenConnection();

                        // Only documents whose DOCUMENTTYPE reads "0" may be checked out. Any
                        // other value shows message A433 and returns; the finally block still
                        // runs.
                        if (objclsSQLDBOperation.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" + SqlEscape(strFileID) + "'", false).ToString() != "0")
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A433);
                            objclsSQLDBOperation.closeConnection();
                            return;
                        }
                        objclsSQLDBOperation.closeConnection();
                        // Needs the CREATEVERSION right. The row is marked "COM", the marker
                        // AddDocs uses for a file checked out by the current user, before CheckOut
                        // runs.
                        if (Common.FileFolderRight(strFileID, RIGHT.CREATEVERSION))
                        {
                            DataTable dt = new DataTable();
                            dt = (DataTable)ViewState["dtDoc"];
                            dt.Select("FILEID = '" + SqlEscape(strFileID) + "'")[0]["CHECKEDOUT"] = "COM";
                            dt.AcceptChanges();
                            ViewState["dtDoc"] = dt;
                            DVDocs.DataSource = dt;
                            DVDocs.DataBind();
                            using (ClsCheckInOut objCheckInOut = new ClsCheckInOut())
                            {
                                // When CheckOut returns true, a download of the file is queued.
                                // The ID is URL-encoded for the query string, then
                                // JavaScript-encoded because it sits inside a single-quoted script
                                // literal.
                                if (objCheckInOut.CheckOut(strFileID, strFolderID, false, clsAppSetting.ApplicationSetting.UserID, true))
                                    strScript = "OpenWindow('DownloadFile.aspx?FLID=" + HttpUtility.JavaScriptStringEncode(HttpUtility.UrlEncode(strFileID)) + "&EVENT=1', 'DownloadFrame');";
                            }
                        }
                        else { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49); }
                    }
                }

            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
            finally
            {
                // Runs even after an early return or an exception, so the process window is always
                // hidden, followed by any queued download script.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();" + strScript, true);
            }
        }

        /// <summary>
        /// Fills the form from the database for an existing task, or applies defaults for a new
        /// one. Status-based locking and the reminder control state are applied afterwards in both
        /// cases. One connection is opened up front and closed in the finally block.
        /// </summary>
        private void FillTaskDetails(string TaskID)
        {
            ArrayList Params = null;
            ArrayList ParamsValue = null;
            DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objclsSQLDBOperation.OpenConnection();
            try
            {
                // New task: priority starts as "N". For a Task Out, the recipient list is filled
                // and the button caption becomes Send.
                if (NewTask)
                {
                    RBPriority.Value = "N";
                    if (strTaskType == "TO")
                    {
                        FillAllUsers(strUserId);
                        BtnSave.Text = Resources.Resource.ButtonCaptionSend;
                    }
                }
                else
                {
                    Params = new ArrayList();
                    ParamsValue = new ArrayList();
                    Params.Add("OWNERID");
                    ParamsValue.Add(strUserId);
                    // Loads the user list into DSTask["ALL USERS"] to build the forward-to
                    // dropdown.
                    objclsSQLDBOperation.storeProcedureDataset("GETALLUSERS", ref DSTask, Params, ParamsValue, "ALL USERS");

                    // This local shadows the field of the same name and holds the other party's
                    // name, found by GetTaskUserOROwnerName. Users are added to the dropdown only
                    // when both their ID differs from the current user's and their name differs
                    // from that party's.
                    string strUserName = GetTaskUserOROwnerName(TaskID, strUserId);
                    for (int intCount = 0; intCount <= DSTask.Tables["ALL USERS"].Rows.Count - 1; intCount++)
                    {
                        if (strUserId != DSTask.Tables["ALL USERS"].Rows[intCount]["USERID"].ToString() && strUserName != DSTask.Tables["ALL USERS"].Rows[intCount]["USERNAME"].ToString())
                        {
                            DDLForwardToUsers.Items.Add(new ListItem(DSTask.Tables["ALL USERS"].Rows[intCount]["USERNAME"].ToString(), DSTask.Tables["ALL USERS"].Rows[intCount]["USERID"].ToString()));
                        }
                    }
                    Params.Clear();
                    ParamsValue.Clear();
                    Params = new ArrayList();
                    ParamsValue = new ArrayList();
                    Params.Add("TASKID");
                    Params.Add("TASKTYPE");
                    ParamsValue.Add(TaskID);
                    // Maps the short type code to the name the procedures expect: "P" becomes
                    // "Personal", "TI" becomes "Task In", and anything else becomes "Task Out".
                    // The same mapping appears wherever TASKTYPE is sent.
                    ParamsValue.Add(strTaskType == "P" ? "Personal" : (strTaskType == "TI") ? "Task In" : "Task Out");
                    DataTable dtTaskDetails = objclsSQLDBOperation.storeProcedureDataTable("TASKREADER", Params, ParamsValue);
                    // Assumes TASKREADER returned at least one row; an empty result throws here
                    // and is reported by the catch block.
                    TxtTaskDetails.Text = dtTaskDetails.Rows[0]["TASKTITLE"].ToString();
                    // TaskTitle, DueDate and Priority are kept in ViewState as baselines.
                    // BtnSave_Click and DtDueDate_DateChanged compare the edited values against
                    // them to detect changes.
                    ViewState["TaskTitle"] = dtTaskDetails.Rows[0]["TASKTITLE"].ToString();

                    if (dtTaskDetails.Rows[0]["DUEDATE"] == DBNull.Value)
                    { DtDueDate.Value = ""; }

                    else
                    {
                        DtDueDate.Date = Convert.ToDateTime(dtTaskDetails.Rows[0]["DUEDATE"].ToString());
                        // Stored as the raw database text; DtDueDate_DateChanged compares
                        // DtDueDate.Text against this string.
                        ViewState["DueDate"] = dtTaskDetails.Rows[0]["DUEDATE"].ToString();
                    }

                    CompareValidator1.Enabled = false;
                    RBPriority.Value = dtTaskDetails.Rows[0]["PRIORITY"].ToString();
                    ViewState["Priority"] = dtTaskDetails.Rows[0]["PRIORITY"].ToString();

                    DataTable dtDoc = new DataTable();
                    Params = new ArrayList();
                    ParamsValue = new ArrayList();
                    Params.Add("TASKID");
                    ParamsValue.Add(TaskID);
                    // Every stored document is added with added=false, so reloading a task never
                    // reports its existing documents as newly attached.
                    dtDoc = objclsSQLDBOperation.storeProcedureDataTable("GET_TASK_DOCUMENTS", Params, ParamsValue);
                    for (int intCount = 0; intCount <= dtDoc.Rows.Count - 1; intCount++)
                    {

                        string iconImagePath = string.Empty;
                        // A file whose DOCTYPE is "1" gets the retention icon. Other rows use
                        // images\Folder\<ICONID>.png, or null when ICONID is empty, which leaves
                        // AddDocs to choose a default.
                        if (dtDoc.Rows[intCount]["FILEID"].ToString().StartsWith("FL") && dtDoc.Rows[intCount]["DOCTYPE"].ToString()=="1") {
                            iconImagePath = @"images\Folder\retention.png";
                        } else {
                            iconImagePath = string.IsNullOrEmpty(dtDoc.Rows[intCount]["ICONID"].ToString()) ? null : @"images\Folder\" + dtDoc.Rows[intCount]["ICONID"].ToString() + ".png";
                        }
                        AddDocs(dtDoc.Rows[intCount]["FILENAME"].ToString(),
                       dtDoc.Rows[intCount]["FILEID"].ToString(), iconImagePath);
                    }

                    // Personal tasks carry their own reminder, recurrence and done state.
                    if (strTaskType == "P")
                    {
                        if (dtTaskDetails.Rows[0]["REMINDERDATE"] == DBNull.Value)
                        { ChkReminder.Checked = false; }
                        else
                        {
                            ChkReminder.Checked = true;
                            DtRemindDate.Date = Convert.ToDateTime(dtTaskDetails.Rows[0]["REMINDERDATE"].ToString());
                            // An empty REMINDERTIME leaves the time box empty instead of failing
                            // the conversion.
                            DtRemindTime.Value = string.IsNullOrEmpty(dtTaskDetails.Rows[0]["REMINDERTIME"].ToString()) ? (DateTime?)null : Convert.ToDateTime(dtTaskDetails.Rows[0]["REMINDERTIME"].ToString());
                        }

                        ValidRemindDate.Enabled = ValidCompRemindDate.Enabled = ChkReminder.Checked;
                        DtRemindDate.Enabled = ChkReminder.Checked;
                        DtRemindTime.Enabled = ChkReminder.Checked;

                        if (dtTaskDetails.Rows[0]["RECURRENCE"] == DBNull.Value)
                        { ChkRepeatTask.Checked = false; }
                        else
                        {
                            // A RECURRENCE of "N" leaves Repeat unchecked, but the value is still
                            // loaded into RBRepeatPeriod.
                            if (dtTaskDetails.Rows[0]["RECURRENCE"].ToString() == "N")
                            {
                                ChkRepeatTask.Checked = false;
                            }
                            else
                            {
                                ChkRepeatTask.Checked = true;
                            }
                            RBRepeatPeriod.Value = dtTaskDetails.Rows[0]["RECURRENCE"].ToString();
                        }
                        RBRepeatPeriod.Enabled = ChkRepeatTask.Checked;
                        // A personal task already done ("D") shows as done, and its due date
                        // becomes read-only.
                        if (dtTaskDetails.Rows[0]["STATUS"].ToString() == "D")
                        {
                            ChkMarkDonePersonal.Checked = true;
                            DtDueDate.ReadOnly = true;
                        }
                    }
                    else
                    {
                        // For TI the label shows who assigned the task; otherwise it shows who the
                        // task was assigned to.
                        strUserName = GetTaskUserOROwnerName(TaskID, strUserId);
                        if (strTaskType == "TI")
                        {
                            LblAssignedBy.Text = Resources.Resource.Assignedby + " " + strUserName;
                            if (dtTaskDetails.Rows[0]["USERNOTEFLAG"] != DBNull.Value)
                            {
                                ViewState["chUserNoteFlag"] = dtTaskDetails.Rows[0]["USERNOTEFLAG"].ToString();
                            }
                        }
                        else
                        {
                            if (dtTaskDetails.Rows[0]["REMINDERDATE"] == DBNull.Value)
                            { ChkReminder.Checked = false; }
                            else
                            {
                                ChkReminder.Checked = true;
                                DtRemindDate.Date = Convert.ToDateTime(dtTaskDetails.Rows[0]["REMINDERDATE"].ToString());
                                DtRemindTime.DateTime = Convert.ToDateTime(dtTaskDetails.Rows[0]["REMINDERTIME"].ToString());
                            }
                            LblAssignedBy.Text = Resources.Resource.AssignedTo + " " + strUserName;
                            if (dtTaskDetails.Rows[0]["OWNERNOTEFLAG"] != DBNull.Value)
                            {
                                ViewState["chOwnerNoteFlag"] = dtTaskDetails.Rows[0]["OWNERNOTEFLAG"].ToString();
                            }
                        }
                        // The note flags stored above must be in ViewState before SetTaskAsRead
                        // runs a few lines below, because it reads them.
                        ViewState["chNewTaskFlag"] = dtTaskDetails.Rows[0]["NEWTASKFLAG"].ToString();
                        FillTaskNotes(TaskID);
                        SetTaskAsRead();
                    }
                    if (dtTaskDetails.Rows[0]["STATUS"].ToString() == "D")
                    {
                        ChkMarkDone.Checked = true;
                    }
                    // Holds the status as loaded. The switch below uses it, and BtnSave_Click uses
                    // it to tell a new mark-done from a new mark-undone. For a new task it keeps
                    // whatever value the markup gives it.
                    HdnTaskStatus.Value = dtTaskDetails.Rows[0]["STATUS"].ToString();

                    Params.Clear();
                    ParamsValue.Clear();
                    Params.Add("TASKTYPE");
                    Params.Add("TASKID");
                    ParamsValue.Add(strTaskType == "P" ? "Personal" : (strTaskType == "TI") ? "Task In" : "Task Out");
                    ParamsValue.Add(TaskID);
                    // Marks task notes read for every existing task, personal ones included, using
                    // the same type mapping as TASKREADER.
                    objclsSQLDBOperation.storeProcedureNonQuery("MARK_READ_TASK_NOTE", Params, ParamsValue);
                    TxtTaskDetails.Focus();
                }
                {
                    // Runs for new and existing tasks alike. Status "D" locks the task's fields
                    // but leaves ChkMarkDone and BtnSave usable. "F" additionally disables those
                    // two, and "C" changes nothing.
                    switch (HdnTaskStatus.Value)
                    {
                        case "D":
                            TxtTaskDetails.ReadOnly = true;
                            DtDueDate.ReadOnly = true;
                            RBPriority.Enabled = false;
                            ChkReminder.Enabled = false;
                            DtRemindDate.ReadOnly = true;
                            DtRemindTime.ReadOnly = true;
                            ChkRepeatTask.Enabled = false;
                            RBRepeatPeriod.Enabled = false;
                            ChkForwardTo.Enabled = false;
                            DDLForwardToUsers.Enabled = false;
                            TxtForwardingNotes.ReadOnly = true;
                            break;
                        case "F":
                            TxtTaskDetails.ReadOnly = true;
                            DtDueDate.ReadOnly = true;
                            RBPriority.Enabled = false;
                            ChkReminder.Enabled = false;
                            DtRemindDate.ReadOnly = true;
                            DtRemindTime.ReadOnly = true;
                            ChkRepeatTask.Enabled = false;
                            RBRepeatPeriod.Enabled = false;
                            ChkForwardTo.Enabled = false;
                            DDLForwardToUsers.Enabled = false;
                            TxtForwardingNotes.ReadOnly = true;
                            ChkMarkDone.Enabled = false;
                            BtnSave.Enabled = false;
                            break;
                        case "C":
                            break;
                    }
                }

                // The reminder validators and inputs follow the checkbox as it stands after
                // loading.
                ValidRemindDate.Enabled = ValidCompRemindDate.Enabled = ChkReminder.Checked;
                DtRemindDate.Enabled = ChkReminder.Checked;
                DtRemindTime.Enabled = ChkReminder.Checked;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // The connection opened at the top is closed here, even when loading fails.
                objclsSQLDBOperation.closeConnection();
                Params = null;
                ParamsValue = null;
            }
        }

        /// <summary>
        /// Doubles each single quote so the value can be placed inside a single-quoted SQL literal,
        /// e.g. O'Neil becomes O''Neil. A null value stays null.
        /// </summary>
        private static string SqlEscape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Returns a user name for the task. IDs containing "TK" return the owner from TASK. Other
        /// IDs use TASKROUTING: if the current user is the owner, it returns the assignee's name,
        /// otherwise the owner's. On any error it shows the error and returns "".
        /// </summary>
        private string GetTaskUserOROwnerName(string TaskID, string CurUserID)
        {
            try
			{
                string strMemberName;
                DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objclsSQLDBOperation.OpenConnection();
                if (TaskID.Contains("TK"))
                {
                    strMemberName = objclsSQLDBOperation.cmdExecuteScalar("SELECT UM.USERNAME FROM USERMASTER AS UM, TASK AS T WHERE T.OWNERID=UM.USERID AND T.TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                }
                else
                {
                    strMemberName = objclsSQLDBOperation.cmdExecuteScalar("SELECT UM.USERNAME FROM USERMASTER AS UM, TASKROUTING AS TR WHERE (CASE TR.OWNERID WHEN '" + SqlEscape(CurUserID) + "' THEN TR.USERID ELSE TR.OWNERID END)=UM.USERID AND TR.TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                }
                objclsSQLDBOperation.closeConnection();
                return strMemberName;
            }
			catch (Exception ex)
			{
				Common.Error_Display(ex);
                return "";
			}
        }

        /// <summary>
        /// Binds LstUsers to every user that GETALLUSERS returns for the owner and selects the
        /// first entry. It then drops users already chosen in LstSelectedUsers; ListItem equality
        /// compares both text and value.
        /// </summary>
        private void FillAllUsers(string strUserId)
        {
            try
            {
                ArrayList Params = new ArrayList();
                ArrayList ParamsValue = new ArrayList();
                Params.Add("OWNERID");
                ParamsValue.Add(strUserId);
                DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objclsSQLDBOperation.OpenConnection();
                objclsSQLDBOperation.storeProcedureDataset("GETALLUSERS", ref DSTask, Params, ParamsValue, "ALL USERS");
                objclsSQLDBOperation.closeConnection();

                LstUsers.DataTextField = "USERNAME";
                LstUsers.DataValueField = "USERID";
                LstUsers.DataSource = DSTask.Tables["ALL USERS"];
                LstUsers.DataBind();
                if (LstUsers.Items.Count > 0)
                {
                    LstUsers.SelectedIndex = 0;
                }
                for (int intCount = 0; intCount < LstSelectedUsers.Items.Count; intCount++)
                {
                    LstUsers.Items.Remove(LstSelectedUsers.Items[intCount]);
                }
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);
               
			}

        }

        /// <summary>
        /// Same as FillAllUsers, but the list comes from GETTASKMEMBER, shows MEMBERNAME as text,
        /// and selects no entry.
        /// </summary>
        private void FillTaskUsers(string strUserId)
        {
            try
            {
                ArrayList Params = new ArrayList();
                ArrayList ParamsValue = new ArrayList();
                Params.Add("USERID");
                ParamsValue.Add(strUserId);
                DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objclsSQLDBOperation.OpenConnection();
                objclsSQLDBOperation.storeProcedureDataset("GETTASKMEMBER", ref DSTask, Params, ParamsValue, "MEMBER USERS");
                objclsSQLDBOperation.closeConnection();

                LstUsers.DataTextField = "MEMBERNAME";
                LstUsers.DataValueField = "USERID";
                LstUsers.DataSource = DSTask.Tables["MEMBER USERS"];
                LstUsers.DataBind();
                for (int intCount = 0; intCount < LstSelectedUsers.Items.Count; intCount++)
                {
                    LstUsers.Items.Remove(LstSelectedUsers.Items[intCount]);
                }
            }
			catch (Exception ex)
			{

                Common.Error_Display(ex);

			}
        }
        /// <summary>
        /// Rebinds the notes grid from ClsDocumentTasks.FillNotesEvents. Page_Load also calls this
        /// when the "RefreshTaskNotes" command arrives.
        /// </summary>
        private void FillTaskNotes(string TaskID)
        {
            try
            {
                ClsDocumentTasks clsDocumentTasks=new ClsDocumentTasks();
                GrdNotes.DataSource = clsDocumentTasks.FillNotesEvents(TaskID);
                GrdNotes.DataBind();
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);
			}
        }
        /// <summary>
        /// Shows the panels each task type needs; panels not listed for a type keep their markup
        /// visibility. Unknown type codes change nothing.
        /// </summary>
        private void SetupUI()
        {
            try
            {
                switch (strTaskType)
                {
                    case "P":          //Personal
                        Pnl_TaskProperties.Visible = true;
                        Pnl_Reminder.Visible = true;
                        Pnl_TaskPattern.Visible = true;
                        // The personal done checkbox appears only in edit mode; a new personal
                        // task cannot be created as done here.
                        ChkMarkDonePersonal.ClientVisible = TaskMode == "E";
                        break;
                    case "TO":         //Task Out
                        Pnl_TaskProperties.Visible = true;
                        Pnl_Reminder.Visible = true;
                        // The recipient panel appears only while creating a Task Out.
                        // BtnSave_Click uses its visibility to require at least one selected user.
                        Pnl_TaskAllocation.Visible = TaskMode == "N";
                        BtnSave.Text = TaskMode == "N" ? Resources.Resource.ButtonCaptionSend : Resources.Resource.ButtonCaptionSave;
                        Pnl_NextAction.Visible = (TaskMode == "E");
                        Pnl_Notes.Visible = (TaskMode == "E");
                        BtnAddNotes.ClientVisible = TaskMode == "E";
                        LblAssignedBy.Visible = true;
                        break;
                    // Task In fields are read-only for the recipient, apart from the notes and
                    // next-action panels in edit mode.
                    case "TI":         //Task In
                        Pnl_TaskProperties.Visible = true;
                        LblAssignedBy.Visible = true;
                        Pnl_NextAction.Visible = (TaskMode == "E");
                        Pnl_Notes.Visible = (TaskMode == "E");
                        BtnAddNotes.ClientVisible = TaskMode == "E";
                        TxtTaskDetails.ReadOnly = true;
                        RBPriority.Enabled = false;
                        DtDueDate.Enabled = false;
                        DDLForwardToUsers.Enabled = false;
                        break;
                    default:
                        break;
                }
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);
			}
        }

        /// <summary>
        /// Removes every row with the given ID from the grid table, walking backwards so indexes
        /// stay valid while deleting. It then records the name as removed and clears that ID and
        /// name from the other hidden lists.
        /// </summary>
        private void RemoveDoc(string FileID,string FileName)
        {
            try
            {
                DataTable boundTable = new DataTable();
                boundTable = (DataTable)ViewState["dtDoc"];

                for(int i = boundTable.Rows.Count - 1; i >= 0; i--)
                {
                    if (boundTable.Rows[i]["FILEID"].ToString() == FileID)
                    {
                        boundTable.Rows.RemoveAt(i);
                    }
                }
                DVDocs.DataSource = boundTable;
                DVDocs.DataBind();
                // Removed names accumulate with '#' between them; BtnSave_Click logs a
                // DocumentDeleted event for each one and then clears the list.
                HdnRemovedFileNames.Value += (HdnRemovedFileNames.Value.Trim() != "" ? "#" : "") + FileName;
                string[] x = (HdnFileIDs.Value).Split(new string[] { "#" }, StringSplitOptions.None);
                string[] y = (HdnAddedFileNames.Value).Split(new string[] { "#" }, StringSplitOptions.None);
                // Array.Clear leaves an empty slot rather than shortening the array, so removing
                // FL2 from "FL1#FL2#FL3" gives "FL1##FL3". BtnSave_Click skips such empty entries.
                int j = Array.IndexOf(x, FileID);
                Array.Clear(x, j, 1);
                int k = Array.IndexOf(y, FileName);
                // A document that came with the task was never recorded in HdnAddedFileNames, so a
                // missing name is allowed here.
                if (k >= 0)
                    Array.Clear(y, k, 1);
                HdnFileIDs.Value = String.Join("#", x);
                HdnAddedFileNames.Value = String.Join("#", y);
                ViewState["dtDoc"] = boundTable;
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);
			}
        }
        /// <summary>
        /// Appends one row (ICON, FILENAME, FILEID, CHECKEDOUT) to the ViewState document table,
        /// rebinds the grid and appends the ID to HdnFileIDs. The name is also recorded as newly
        /// added when added is true. Duplicate IDs are not checked and produce a second row.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null,bool added=false)
        {
            try
            {
                DataTable boundTable = new DataTable();
                // The first call creates the column layout; later calls extend the table saved in
                // ViewState by the previous call.
                if (ViewState["dtDoc"] == null)
                {
                    boundTable.Columns.Add("ICON", Type.GetType("System.String"));
                    boundTable.Columns.Add("FILENAME", Type.GetType("System.String"));
                    boundTable.Columns.Add("FILEID", Type.GetType("System.String"));
                    boundTable.Columns.Add("CHECKEDOUT", Type.GetType("System.String"));
                }
                else
                {
                    boundTable = (DataTable)ViewState["dtDoc"];
                }
                DataRow dr;
                string strIconpath = null;
                // Files take their icon from the extension: "report.pdf" uses
                // images\Folder\pdf.png if that image exists, otherwise the given IconID or
                // others.png. Folders use IconID or default to images\Folder\1.png.
                if (FFID.Trim().StartsWith("FL"))
                {
                    strIconpath = System.IO.Path.GetExtension(Filename).Replace(".", "");
                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images/Folder/" + strIconpath + ".png")))
                    {
                        strIconpath = string.Format(@"images\Folder\{0}.png", strIconpath);
                    }
                    else { strIconpath = IconID != null ? IconID : string.Format(@"images\Folder\others.png"); }
                }
                else
                {
                    if (IconID != null)
                    {
                        strIconpath = IconID == null ? @"images\Folder\1.png" : IconID;
                    }
                    else { strIconpath = @"images\Folder\1.png"; }
                }
                // The "Melranex\" prefix is stripped first. The grid then shows only the last path
                // segment, while the name recorded in HdnAddedFileNames keeps the rest of the
                // path. For example, "Melranex\Docs\a.pdf" shows as "a.pdf" and is recorded as
                // "Docs\a.pdf".
                if (Filename.StartsWith(@"Melranex\"))
                {
                    Filename = Filename.Replace(@"Melranex\", "");
                }
                using (ClsCheckInOut objClsCheckInOut = new ClsCheckInOut())
                {
                    // CHECKEDOUT is "COM" when the current user holds the check-out, "CO" when
                    // someone else does, and "" when the file is not checked out.
                    if (objClsCheckInOut.IsCheckOut(FFID))
                    {
                        if (objClsCheckInOut.IsCheckoutByMe(FFID))
                        {
                            dr = boundTable.NewRow();
                            dr["ICON"] = strIconpath;
                            dr["FILENAME"] = System.IO.Path.GetFileName(Filename);
                            dr["FILEID"] = FFID;
                            dr["CHECKEDOUT"] = "COM";
                            boundTable.Rows.Add(dr);
                        }
                        else
                        {
                            dr = boundTable.NewRow();
                            dr["ICON"] = strIconpath;
                            dr["FILENAME"] = System.IO.Path.GetFileName(Filename);
                            dr["FILEID"] = FFID;
                            dr["CHECKEDOUT"] = "CO";
                            boundTable.Rows.Add(dr);
                        }
                    }
                    else
                    {
                        dr = boundTable.NewRow();
                        dr["ICON"] = strIconpath;
                        dr["FILENAME"] = System.IO.Path.GetFileName(Filename);
                        dr["FILEID"] = FFID;
                        dr["CHECKEDOUT"] = "";
                        boundTable.Rows.Add(dr);
                    }
                }
                DVDocs.DataSource = boundTable;
                DVDocs.DataBind();

                if (added)
                { 
                    HdnAddedFileNames.Value += (HdnAddedFileNames.Value.Trim() != "" ? "#" : "") + Filename;
                }
                // Every ID is recorded, whether or not added is set, so the hidden field lists all
                // documents currently shown.
                HdnFileIDs.Value += (HdnFileIDs.Value.Trim() != "" ? "#" : "") + FFID;

                ViewState["dtDoc"] = boundTable;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Marks task notes as read when FillTaskDetails found the relevant flag set to "Y". For TI
        /// this is the user note flag, sent as "TASK IN"; for other types it is the owner note
        /// flag, sent as "TASK OUT". Both flags come from ViewState entries written earlier in the
        /// same request.
        /// </summary>
        private void SetTaskAsRead()
        {
            ArrayList Params = null;
            ArrayList ParamsValue = null;
            DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objclsSQLDBOperation.OpenConnection();
            try
            {
                Params = new ArrayList();
                ParamsValue = new ArrayList();
                if (strTaskType == "TI")
                {
                    if (ViewState["chUserNoteFlag"] != null && ViewState["chUserNoteFlag"].ToString() == "Y")
                    {
                        Params.Add("TASKTYPE");
                        Params.Add("TASKID");
                        ParamsValue.Add("TASK IN");
                        ParamsValue.Add(TaskID);
                        objclsSQLDBOperation.storeProcedureNonQuery("MARK_READ_TASK_NOTE", Params, ParamsValue);
                    }
                }
                else
                {
                    if (ViewState["chOwnerNoteFlag"] != null && ViewState["chOwnerNoteFlag"].ToString() == "Y")
                    {
                        Params.Clear();
                        ParamsValue.Clear();
                        Params.Add("TASKTYPE");
                        Params.Add("TASKID");
                        ParamsValue.Add("TASK OUT");
                        ParamsValue.Add(TaskID);
                        objclsSQLDBOperation.storeProcedureNonQuery("MARK_READ_TASK_NOTE", Params, ParamsValue);
                    }
                }
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);		    
			}
            finally
            {
                objclsSQLDBOperation.closeConnection();
            }
        }

        /// <summary>
        /// Saves the task. It first gathers file IDs, then validates and writes the task through
        /// TASKMANIPULATION, or only updates the status. After that it logs events, sends
        /// notifications and emails, handles forwarding, refreshes the reminder list in Session and
        /// closes the window through client script.
        /// </summary>
        protected void BtnSave_Click(object sender, EventArgs e)
        {
            string strTaskTitle = null;
            // Despite the str prefix, the due and reminder dates are DateTime values;
            // default(DateTime) stands for "not set".
            DateTime strDueDate = default(DateTime);
            string strPriority = "N";
            DateTime strReminderDate = default(DateTime);
            string strReminderTime = null;
            string strRepeatPeriod = string.Empty;
            string strMemberID = "";
            string strFiles = "";
            string FFIDs = "";
            ArrayList Params = null;
            ArrayList ParamsValue = null;
            DBOperation.clsSQLDBOperation objclsSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objclsSQLDBOperation.OpenConnection();
            try
            {
                CompareValidator1.Enabled = false;
                ValidDueDate.Enabled = false;
                // File IDs from the document table are joined with commas, e.g. "FL1,FL2". A page
                // with no document table leaves this empty.
                DataTable aDT = (DataTable)ViewState["dtDoc"];
                if (aDT != null)
                {
                    for (int intCount = 0; intCount < aDT.Rows.Count; intCount++)
                    {
                        FFIDs = FFIDs + (FFIDs != "" ? "," : "") + aDT.Rows[intCount]["FILEID"].ToString();
                    }
                }
                strTaskTitle = TxtTaskDetails.Text.Trim();
                ClsDocumentTasks clsDocumentTasks = new ClsDocumentTasks();
                // Task In tasks skip validation and the full update, and go straight to document
                // linking and status.
                if (strTaskType != "TI")

                {

                    if (TxtTaskDetails.Text.Trim() == "")
                    {
                        TxtTaskDetails.Focus();
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A101);
                        return;
                    }
                    // The title is limited to 255 characters, and that limit is passed into
                    // message A11.
                    if (TxtTaskDetails.Text.Trim().Length > 255)
                    {
                        TxtTaskDetails.Focus();
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format(Resources.messages.A11,255));
                        return;
                    }
                    // The fields are written when the loaded status is "C" or the done box is
                    // unchecked. So marking an open task done still goes through the full update,
                    // with STATUS "D".
                    if (HdnTaskStatus.Value == "C" || !ChkMarkDone.Checked)
                    {
                        strDueDate = Convert.ToDateTime(DtDueDate.Value);
                        strPriority = RBPriority.Value.ToString();
                        if (ChkReminder.Checked)
                        {
                            strReminderDate = DtRemindDate.Date;
                            // The reminder time is sent as a 24-hour "HH:mm" string, e.g. 14:05.
                            strReminderTime = DtRemindTime.DateTime.ToString("HH:mm");
                        }
                        if (ChkRepeatTask.Checked)
                        {
                            strRepeatPeriod = RBRepeatPeriod.Value.ToString();
                        }
                        if (Pnl_TaskAllocation.Visible && LstSelectedUsers.Items.Count == 0)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A30);
                            return;
                        }
                        // Selected recipients are joined with commas, e.g. "U1,U2"; with none
                        // selected the value stays "".
                        for (int cnt = 0; cnt < LstSelectedUsers.Items.Count; cnt++)
                        {
                            strMemberID += LstSelectedUsers.Items[cnt].Value;
                            if (cnt < LstSelectedUsers.Items.Count - 1)
                            {
                                strMemberID += ",";
                            }
                        }
                        // The due date must lie in the future at the moment of saving; the check
                        // runs after the recipient check.
                        if (strDueDate < DateTime.Now)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A28);
                            return;
                        }
                        Params = new ArrayList();
                        ParamsValue = new ArrayList();
                        if (NewTask)
                        {
                            Params.Add("COMMAND");
                            ParamsValue.Add("INSERT");
                        }
                        else
                        {
                            Params.Add("COMMAND");
                            ParamsValue.Add("UPDATE");
                        }
                        Params.Add("TASKTYPE");
                        ParamsValue.Add(strTaskType == "P" ? "Personal" : (strTaskType == "TI") ? "Task In" : "Task Out");
                        Params.Add("TASKID");
                        ParamsValue.Add(TaskID);
                        Params.Add("TASKTITLE");
                        ParamsValue.Add(TxtTaskDetails.Text.Trim());
                        Params.Add("DUEDATE");
                        ParamsValue.Add(strDueDate);
                        // When the page was opened from a calendar, the stored start value is sent
                        // as the creation date; otherwise DBNull is sent.
                        if (ViewState["STARTDATE"] != null)
                        {
                            StartDate = Convert.ToDateTime(ViewState["STARTDATE"]);
                            Params.Add("CREATIONDATE");
                            ParamsValue.Add(StartDate);
                        }
                        else
                        {
                            Params.Add("CREATIONDATE");
                            ParamsValue.Add(DBNull.Value);
                        }
                        Params.Add("PRIORITY");
                        ParamsValue.Add(strPriority);
                        if (!ChkReminder.Checked)
                        {
                            Params.Add("REMINDERDATE");
                            ParamsValue.Add(DBNull.Value);
                        }
                        else
                        {
                            Params.Add("REMINDERDATE");
                            ParamsValue.Add(strReminderDate);
                        }
                        Params.Add("REMINDERTIME");
                        if (!ChkReminder.Checked)
                        {
                            ParamsValue.Add(DBNull.Value);
                        }
                        else
                        {
                            ParamsValue.Add(strReminderTime);
                        }
                        if (strRepeatPeriod == string.Empty)
                        {
                            Params.Add("RECURRENCE");
                            ParamsValue.Add(DBNull.Value);

                        }
                        else
                        {
                            Params.Add("RECURRENCE");
                            ParamsValue.Add(strRepeatPeriod);
                        }
                        Params.Add("OWNERID");
                        ParamsValue.Add(strUserId);
                        string strCurMemberID = null;
                        // When forwarding, the dropdown choice replaces the member ID. The current
                        // assignee is read beforehand, so that person's notification can be
                        // deleted after the update.
                        if (!NewTask && ChkForwardTo.Checked)
                        {
                            strMemberID = DDLForwardToUsers.SelectedValue;
                            strCurMemberID = objclsSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                        }
                        // An empty member list is passed as an empty string, not as DBNull.
                        if (strMemberID == null)
                        {
                            Params.Add("MEMBERID");
                            ParamsValue.Add(DBNull.Value);
                        }
                        else
                        {
                            Params.Add("MEMBERID");
                            ParamsValue.Add(strMemberID);
                        }

                        Params.Add("FILEID");
                        if (FFIDs == "")
                        {
                            ParamsValue.Add(DBNull.Value);
                        }
                        else
                        {
                            ParamsValue.Add(FFIDs);
                        }

                        // Personal tasks take their status from ChkMarkDonePersonal and other
                        // types from ChkMarkDone: "D" for done, "C" for open.
                        if (strTaskType == "P")
                        {
                            if (ChkMarkDonePersonal.Checked)
                            {
                                Params.Add("STATUS");
                                ParamsValue.Add("D");        // mark as done
                            }
                            else
                            {
                                Params.Add("status");
                                ParamsValue.Add("C");       // mark as open   
                            }
                        }
                        else
                        {
                            if (ChkMarkDone.Checked)
                            {
                                Params.Add("STATUS");
                                ParamsValue.Add("D");        // mark as done
                            }
                            else
                            {
                                Params.Add("STATUS");
                                ParamsValue.Add("C");       // mark as open   
                            }
                        }
                        objclsSQLDBOperation.storeProcedureNonQuery("TASKMANIPULATION", Params, ParamsValue);

                        // Runs only for an existing task whose due date was edited. It logs the
                        // event with ViewState["DtDueDate"] and the current text, notifies the
                        // routed user, and emails the current user and the routed user.
                        if (ViewState["DueDateChanged"].ToString() == "1" && !NewTask)
                        {
                            clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.DueDateChanged, TaskID, "", "", "","", "", ViewState["DtDueDate"].ToString(), DtDueDate.Text, "");
                            if (strMemberID != null)
                            {
                                clsDocumentTasks.CreateNotification(TaskID, objclsSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString(), strTaskTitle, string.Format(Resources.Resource.TaskEvent_DueDtChangedTOBY, ViewState["DtDueDate"].ToString(), DtDueDate.Text, strUserName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                                clsDocumentTasks.SendTaskEmailAlert(TaskID, strUserId + "," + objclsSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString(), strTaskTitle, TaskType.DueDateChanged, "", "");
                            }
                        }
                        if (strTaskType != "P" && !NewTask && ChkForwardTo.Checked)
                        {
                            // After forwarding, the previous assignee's event notification for
                            // this task is deleted.
                            objclsSQLDBOperation.cmdExecuteNonQuery("DELETE FROM EVENTNOTIFICATION WHERE REFID='" + SqlEscape(TaskID) + "' AND USERID='" + SqlEscape(strCurMemberID) + "'", null);
                        }
                    }
                    else
                    {
                        // A task loaded as done and still checked gets only a status update; its
                        // other fields are not rewritten.
                        string strStatus = "";
                        if (ChkMarkDone.Visible)
                        {
                            strStatus = ChkMarkDone.Checked ? "D" : "C";
                        }
                        else
                        {
                            strStatus = ChkMarkDonePersonal.Checked ? "D" : "C";
                        }
                        clsDocumentTasks.SetStatus(strStatus, TaskID, strTaskType);
                    }
                }
                // For Task In, every current document ID is linked to the task, with the
                // forwarding notes sent as remarks.
                if (FFIDs != "" && strTaskType == "TI")
                {
                    Params = new ArrayList();
                    ParamsValue = new ArrayList();
                    Params.Add("TASKID");
                    Params.Add("FILEID");
                    Params.Add("UID");
                    Params.Add("REMARKS");

                    ParamsValue.Add(TaskID);
                    ParamsValue.Add(FFIDs); ParamsValue.Add(strUserId);
                    ParamsValue.Add(TxtForwardingNotes.Text);
                    objclsSQLDBOperation.storeProcedureNonQuery("ADDTASKDOCUMENT", Params, ParamsValue);
                    Params.Clear(); ParamsValue.Clear();
                }
                // The status is set again for every task type, after the write above.
                string strStatus1 = "";
                if (ChkMarkDone.Visible)
                {
                    strStatus1 = ChkMarkDone.Checked ? "D" : "C";
                }
                else
                {
                    strStatus1 = ChkMarkDonePersonal.Checked ? "D" : "C";
                }
                clsDocumentTasks.SetStatus(strStatus1, TaskID, strTaskType);

                string EmailAlertMsgBody = "";
                string strCreatorId = null;
                // Notifications go to the owner when the recipient saves a Task In, and to the
                // routed user otherwise.
                if (strTaskType == "TI")
                {
                    strCreatorId = objclsSQLDBOperation.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                }
                else
                {
                    strCreatorId = objclsSQLDBOperation.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                }
                // Owner and routed user IDs joined as "owner,user", used as email recipients. It
                // is read before any forward updates the routing.
                string strInvolvedUserIds = objclsSQLDBOperation.cmdExecuteScalar("SELECT OWNERID + ',' + USERID FROM TASKROUTING WHERE TASKID='" + SqlEscape(TaskID) + "'", false).ToString();
                // Each non-empty name in the added list produces a DocumentAdded event, a
                // notification and an email line. Empty slots left by RemoveDoc are skipped, and
                // the list is cleared afterwards.
                string[] strAddedFileNameArray = (HdnAddedFileNames.Value).Split(new string[] { "#" }, StringSplitOptions.None);
                for (int cnt = 0; cnt < strAddedFileNameArray.Length; cnt++)
                {
                    if (strAddedFileNameArray[cnt].ToString() != "")
                    {
                        clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.DocumentAdded, TaskID, "", "", "",strAddedFileNameArray[cnt].ToString(), "D", "", "", "");
                        clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, string.Format(Resources.Resource.TaskEvent_AttachDoc, strAddedFileNameArray[cnt].ToString(), strUserName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                        EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_AssDocument + " '" + strAddedFileNameArray[cnt].ToString() + "' " + Resources.Resource.TaskEvent_attached + ", ";
                    }
                }
                HdnAddedFileNames.Value = "";
                // The same array variable is reused to walk the removed names, which produce
                // DocumentDeleted events in the same way.
                strAddedFileNameArray = (HdnRemovedFileNames.Value).Split(new string[] { "#" }, StringSplitOptions.None);
                for (int cnt = 0; cnt < strAddedFileNameArray.Length; cnt++)
                {
                    if (strAddedFileNameArray[cnt] != "")
                    {
                        clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.DocumentDeleted, TaskID, "", "", "", strAddedFileNameArray[cnt],"D", "", "", "");
                        clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, string.Format(Resources.Resource.TaskEvent_RemoveDoc, strAddedFileNameArray[cnt], strUserName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                        EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_AssDocument + " '" + strAddedFileNameArray[cnt] + "' " + Resources.Resource.TaskEvent_removed + ", ";
                    }
                }
                HdnRemovedFileNames.Value = "";
                // Change detection against the baselines from FillTaskDetails happens only for
                // existing tasks; a new task just gets a creation email.
                if (!NewTask)
                {
                    if (TxtTaskDetails.Text != ViewState["TaskTitle"].ToString())
                    {
                        clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.TitleChanged, TaskID, "", "", "", "","D", "", "", "");

                        clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, Resources.Resource.TaskEvent_TitleChangedBy + " " + strUserName, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                        EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_TitleChanged + ", ";
                    }
                    // A done event is logged only when the loaded status was "C". Only ChkMarkDone
                    // also notifies and adds an email line; the personal box logs the event alone.
                    if (ChkMarkDone.Checked || ChkMarkDonePersonal.Checked)
                    {
                        if (HdnTaskStatus.Value == "C")
                        {
                            clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.MarkDone, TaskID, "", "", "","", "D", "", "", "");
                            if (ChkMarkDone.Checked)
                            {
                                clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, Resources.Resource.TaskEvent_MarkDoneBy + " " + strUserName, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                                EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_MarkDone + ", ";
                            }
                        }
                    }
                    else if (HdnTaskStatus.Value == "D")
                    {
                        // Mark Undone
                        clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.MarkUndone, TaskID, "", "", "", "","D", "", "", "");
                        // When the loaded status was "D" and neither box is checked, a MarkUndone
                        // event is logged, plus a notification and an email line.
                        if (!ChkMarkDone.Checked)
                        {
                            clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, Resources.Resource.TaskEvent_MarkPendingBy + " " + strUserName, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                            EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_MarkPending + ", ";
                        }
                    }
                    // Only Task Out tasks track priority changes, and only the moves from "N" to
                    // "H" and from "H" to "N".
                    if (strTaskType == "TO")
                    {
                        // If task is a task out, then a task priority change can be done.
                        // Priority Changed from Normal to High
                        if (Convert.ToString(RBPriority.Value) == "H" && ViewState["Priority"].ToString() == "N")
                        {
                            clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, TaskID, "", "", strPriority, "", "D", "", "", "");
                            clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, string.Format(Resources.Resource.TaskEvent_Priority_Normal2High1, strUserName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                            EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_Priority_Normal2High2 + ", ";
                        }
                        // Priority Changed from High to Normal
                        else if (Convert.ToString(RBPriority.Value) == "N" && ViewState["Priority"].ToString() == "H")
                        {
                            clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, TaskID, "", "", strPriority, "", "D", "", "", "");
                            clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, string.Format(Resources.Resource.TaskEvent_Priority_High2Normal1, strUserName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                            EmailAlertMsgBody = EmailAlertMsgBody + Resources.Resource.TaskEvent_Priority_High2Normal2 + ", ";
                        }
                    }
                    // An email is sent only if some change added a line. It goes to the owner and
                    // routed user when no member IDs are set, otherwise to the members and the
                    // current user.
                    if (!string.IsNullOrEmpty(EmailAlertMsgBody))
                    {
                        if (string.IsNullOrEmpty(strMemberID.Trim()))
                        {
                            clsDocumentTasks.SendTaskEmailAlert(TaskID, strInvolvedUserIds, strTaskTitle, NewTask ? TaskType.newTask : TaskType.Updated, EmailAlertMsgBody, "");
                        }
                        else
                        {
                            clsDocumentTasks.SendTaskEmailAlert(TaskID, strMemberID.Trim() + "," + strUserId, strTaskTitle, NewTask ? TaskType.newTask : TaskType.Updated, EmailAlertMsgBody, "");
                        }
                    }
                }
                else
                {
                    // A new task sends one creation email to the current user and the recipients,
                    // listing the attached file IDs, with no task ID.
                    clsDocumentTasks.SendTaskEmailAlert(null, strUserId + "," + strMemberID.Trim(), strTaskTitle, TaskType.newTask, "", FFIDs);
                }
                FFIDs = "";
                // Forwarding logs the event, notifies the owner (Task In only) and the new
                // recipient, and emails both groups. It then rewrites TASKROUTING last, so
                // strInvolvedUserIds still names the previous assignee.
                if (!NewTask && ChkForwardTo.Checked)
                {
                    clsDocumentTasks.AddSystemTaskEvent(SystemTaskEvent.Forward, TaskID, DDLForwardToUsers.SelectedItem.Text, TxtForwardingNotes.Text.Trim(), "", "", "D", "", "", "");
                    if (strTaskType == "TI")
                    {
                        if (string.IsNullOrEmpty(TxtForwardingNotes.Text.Trim()))
                        {
                            clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, strUserName + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + DDLForwardToUsers.SelectedItem.Text + " " + Resources.Resource.TaskEvent_WithoutNote, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                        }
                        else
                        {
                            clsDocumentTasks.CreateNotification(TaskID, strCreatorId, strTaskTitle, strUserName + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + DDLForwardToUsers.SelectedItem.Text + " " + Resources.Resource.TaskEvent_WithNote + "\n" + TxtForwardingNotes.Text.Trim(), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                        }
                    }
                    clsDocumentTasks.CreateNotification(TaskID, DDLForwardToUsers.SelectedValue, strTaskTitle, "", JalraVex.SYSTEMNOFICATIONTYPE.NEWTASKIN);
                    clsDocumentTasks.SendTaskEmailAlert(TaskID, strInvolvedUserIds, strTaskTitle, TaskType.TaskForwarded, "", "");
                    clsDocumentTasks.SendTaskEmailAlert(TaskID, DDLForwardToUsers.SelectedValue, strTaskTitle, TaskType.NewForwardedTask, "", "");
                    objclsSQLDBOperation.cmdExecuteNonQuery("UPDATE TASKROUTING SET USERID='" + SqlEscape(DDLForwardToUsers.SelectedValue) + "' WHERE TASKID='" + SqlEscape(TaskID) + "'", null);
                }

                // Reloads the current user's personal tasks into Session["TaskReminder"] after
                // every successful save.
                ArrayList Parameters = new ArrayList();
                ArrayList ParametersValue = new ArrayList();
                Parameters.Add("USERID");
                ParametersValue.Add(clsAppSetting.ApplicationSetting.UserID);
                DataTable dtPersonalTasks = new DataTable();
                dtPersonalTasks = objclsSQLDBOperation.storeProcedureDataTable("GET_PERSONAL_TASKS", Parameters, ParametersValue);
                HttpContext.Current.Session["TaskReminder"] = dtPersonalTasks;

                // A page opened from a calendar closes through CloseDocTasks; otherwise it closes
                // through CloseDocumentTasks.
                if (ViewState["STARTDATE"] != null)
                {
                    ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", "CloseDocTasks();", true);
                } else ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", "CloseDocumentTasks();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // The connection opened at the top is closed here on every path, including the
                // early returns after validation messages.
                objclsSQLDBOperation.closeConnection();
            }
        }

        /// <summary>
        /// For an existing task, sets DueDateChanged to 1 when the shown text differs from the raw
        /// loaded value and back to 0 when it matches. It always stores the new value and copies it
        /// into DtDueDateComp.
        /// </summary>
        protected void DtDueDate_DateChanged(object sender, EventArgs e)
        {
            if (!NewTask)
            {
                if (DtDueDate.Text != Convert.ToString(ViewState["DueDate"]))
                {
                    ViewState["DueDateChanged"] = 1;
                }
                else
                {
                    ViewState["DueDateChanged"] = 0;
                }
            }
            ViewState["DtDueDate"] = DtDueDate.Value;
            DtDueDateComp.Value = DtDueDate.Value;
        }

        /// <summary>
        /// Ticking or unticking the box switches the reminder validators and inputs, and resets the
        /// reminder to today at the current time.
        /// </summary>
        protected void ChkReminder_CheckedChanged(object sender, EventArgs e)
        {
            ValidRemindDate.Enabled = ValidCompRemindDate.Enabled = ChkReminder.Checked;
            DtRemindDate.Enabled = ChkReminder.Checked;
            DtRemindTime.Enabled = ChkReminder.Checked;
            DtRemindDate.Date = DateTime.Today;
            DtRemindTime.Value = Convert.ToDateTime(DateTime.Now.ToLocalTime());
        }

        protected void ChkRepeatTask_CheckedChanged(object sender, EventArgs e)
        {
            RBRepeatPeriod.Enabled = ChkRepeatTask.Checked;
        }

        protected void BtnAddAllUser_Click(object sender, EventArgs e)
        {
            AddRemoveUser(">>");
        }

        /// <summary>
        /// Moves users between the two lists: "&gt;" moves the selected user across, "&gt;&gt;"
        /// moves everyone, "&lt;" moves one back and "&lt;&lt;" moves all back. Any other command
        /// moves nothing. Both selections are cleared afterwards.
        /// </summary>
        protected void AddRemoveUser(string Cmd)
        {
            try
            {
                switch (Cmd)
                {
                    case ">":
                        // With nothing selected, the case ends without moving anyone.
                        if (LstUsers.SelectedIndex < 0) break;
                        LstSelectedUsers.Items.Add(LstUsers.SelectedItem);
                        LstUsers.Items.Remove(LstUsers.SelectedItem);
                        break;
                    case ">>":
                        // The items are copied to an array first, because the source list is
                        // cleared right after they are added to the other list.
                        ListItem[] drArray = new ListItem[LstUsers.Items.Count];
                        LstUsers.Items.CopyTo(drArray, 0);
                        LstSelectedUsers.Items.AddRange(drArray);
                        LstUsers.Items.Clear();
                        break;
                    case "<":
                        if (LstSelectedUsers.SelectedIndex < 0) break;
                        LstUsers.Items.Add(LstSelectedUsers.SelectedItem);
                        LstSelectedUsers.Items.Remove(LstSelectedUsers.SelectedItem);
                        break;
                    case "<<":
                        ListItem[] drARRAY = new ListItem[LstSelectedUsers.Items.Count];
                        LstSelectedUsers.Items.CopyTo(drARRAY, 0);
                        LstUsers.Items.AddRange(drARRAY);
                        LstSelectedUsers.Items.Clear();
                        break;
                    default:
                        break;
                }
                LstSelectedUsers.SelectedIndex = -1;
                LstUsers.SelectedIndex = -1;
            }
			catch (Exception ex)
			{
                Common.Error_Display(ex);
			}
        }

        protected void BtnAddUser_Click(object sender, EventArgs e)
        {
            AddRemoveUser(">");
        }

        protected void BtnRemoveUser_Click(object sender, EventArgs e)
        {
            AddRemoveUser("<");
        }

        protected void BtnRemoveAllUser_Click(object sender, EventArgs e)
        {
            AddRemoveUser("<<");
        }

        protected void BtnAddNotes_Click(object sender, EventArgs e)
        {
            AddNotesWin();
        }

        protected void ImgAddNotes_Click(object sender, ImageClickEventArgs e)
        {
            AddNotesWin();
        }
        /// <summary>
        /// Opens the notes window through AddTaskNotes(taskId, mode, status, flag). The mode is 'M'
        /// for Task In and 'O' otherwise, and the last argument is '1' only for a new Task In. The
        /// status comes from whichever done checkbox is visible.
        /// </summary>
        private void AddNotesWin()
        {
            try
            {
                string strScript = "";
                string strStatus;
                string strTaskIdScript = HttpUtility.JavaScriptStringEncode(TaskID);
                if (ChkMarkDone.Visible)
                {
                    strStatus = ChkMarkDone.Checked ? "D" : "C";
                }
                else
                {
                    strStatus = ChkMarkDonePersonal.Checked ? "D" : "C";
                }
                if (strTaskType == "TI")
                {
                    if (NewTask)
                    {
                        // The format arguments are swapped on purpose: {1} is the task ID and {0}
                        // the status, giving for example AddTaskNotes('TK12','M','C','1').
                        strScript = string.Format("AddTaskNotes('{1}','M','{0}','1')", strStatus, strTaskIdScript);
                    }
                    else
                    {
                        strScript = string.Format("AddTaskNotes('{1}','M','{0}','0')", strStatus, strTaskIdScript);
                    }
                }
                else
                    strScript = string.Format("AddTaskNotes('{1}','O','{0}','0')", strStatus, strTaskIdScript);

                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", strScript, true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// "A" loads every user; any other choice loads task members. The edit-favourites link is
        /// shown only for "F".
        /// </summary>
        protected void RBUserGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (Convert.ToString(RBUserGroup.Value) == "A")
                FillAllUsers(clsAppSetting.ApplicationSetting.UserID);
            else
                FillTaskUsers(clsAppSetting.ApplicationSetting.UserID);

            LnkEditFavourites.Visible = (Convert.ToString(RBUserGroup.Value) == "F");
        }

        /// <summary>
        /// Mark-done and forward exclude each other. Checking either one unchecks the other, then
        /// the forward inputs follow the forward box.
        /// </summary>
        protected void ChkMarkDone_CheckedChanged(object sender, EventArgs e)
        {
            ChkForwardTo.Checked = false;
            NextActionState(ChkForwardTo.Checked);
        }

        protected void ChkForwardTo_CheckedChanged(object sender, EventArgs e)
        {
            ChkMarkDone.Checked = false;
            NextActionState(ChkForwardTo.Checked);
        }

        /// <summary>
        /// Enables the forward user validator, dropdown and notes box only while forwarding.
        /// </summary>
        private void NextActionState(bool IsForward)
        {
            try
            {

                ValidForwardUser.Enabled = IsForward;
                DDLForwardToUsers.Enabled = IsForward;
                TxtForwardingNotes.Enabled = IsForward;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Hands the panel to Common.RegisterUpdatePanel when it unloads, on every request.
        /// </summary>
        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
    }
}
