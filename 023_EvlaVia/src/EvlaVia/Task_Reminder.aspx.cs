/*
 * Drives a task reminder popup: the first request fills the labels, memo and hidden fields from
 * query-string values, and a postback from btnCancel either marks the task done or snoozes or
 * dismisses the reminder. Task IDs carry two-letter prefixes, and the code swaps TR with RS and TK
 * with RD to move between a task and its reminder record, so the same hidden ID reaches both.
 * Every database call passes two ArrayLists, one of parameter names and one of values, which must
 * stay in the same order and length. The objDB field is shared by all methods until
 * RefreshPersonalTask replaces and disposes it at the end of the postback. The task ID and member
 * ID travel between requests in hidden fields, while dtDueDate is rebuilt from the query string on
 * every load.
 */
using System;
using System.Collections;
using System.Data;
using System.Web.UI.WebControls;
using System.Threading;
using System.Globalization;
using System.Configuration;
using DBOperation;
namespace EvlaVia
{
    public partial class TaskReminder : System.Web.UI.Page
    {
        /// <summary>
        /// One database helper per page instance, shared by every method here; RefreshPersonalTask
        /// swaps in a new instance and disposes it, so no database call may follow that method in
        /// the same request.
        /// </summary>
        clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
        int selectedIndex;
        /// <summary>
        /// Null when the request has no DUEDATE; otherwise set by Page_Load on every request,
        /// because page fields do not survive a postback and btnCancel_Click passes this value as
        /// the due date.
        /// </summary>
        DateTime? dtDueDate;

        /// <summary>
        /// Doubles single quotes so a value can sit inside a '...' literal, both in the SQL strings
        /// below and in the DataTable.Select filter; for example O'Neil becomes O''Neil, and null
        /// stays null.
        /// </summary>
        private static string SqlEscape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Sets both cultures from the LNCulture app setting before the page parses or formats
        /// anything, so DateTime.TryParse, ToShortDateString and Convert.ToDateTime below all use
        /// that culture; a missing setting makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// The first request copies the query-string values into controls and hidden fields, which
        /// then persist across postbacks; the due date is handled again after that block because
        /// dtDueDate must be rebuilt on every request, postbacks included.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                DateTime dt = DateTime.Today;
                if (!IsPostBack)
                {
                    objDB.OpenConnection();
                    if (Request["DUEDATE"] != null)
                    {
                        // When parsing fails, TryParse sets dt to DateTime.MinValue rather than
                        // leaving today's date, so an unparseable or empty DUEDATE still makes
                        // dtDueDate non-null, holding MinValue.
                        DateTime.TryParse(Request["DUEDATE"], out dt);
                        dtDueDate = dt;
                    }
                    lblDueDateVal.Text = string.IsNullOrEmpty(Request["DUEDATE"]) ? string.Empty : dt.ToShortDateString();
                    // A missing MEMBERNAME, TASKTITLE, TASKID or MEMBERID gives a null, and Trim
                    // then throws; the catch shows the error, and the fields after the failing
                    // line stay unset.
                    lblAssignedtoVal.Text = Request["MEMBERNAME"].Trim();
                    memoReminder.Text = Request["TASKTITLE"].Trim();
                    hdnTaskID.Value = Request["TASKID"].Trim();
                    hdnMemberid.Value = Request["MEMBERID"].Trim();
                    objDB.closeConnection();
                }
                // With no DUEDATE the due-date label pair is hidden and dtDueDate stays null;
                // otherwise the label text is rebuilt with the current culture's short date, for
                // example a DUEDATE of 2024-03-05 shows as that culture's short form.
                if (Request["DUEDATE"] == null)
                {
                    lblDueDate.Visible = false;
                    lblDueDateVal.Visible = false;
                }
                else
                {
                    DateTime.TryParse(Request["DUEDATE"], out dt);
                    dtDueDate = dt;
                    lblDueDateVal.Text = string.IsNullOrEmpty(Request["DUEDATE"]) ? string.Empty : dt.ToShortDateString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Marks the task done by setting its status to D, deletes the matching reminder record,
        /// then notifies and emails. Example: hidden ID RS12 becomes TR12 and gets the TASK OUT
        /// status, and DELETETASK is then called with RS12.
        /// </summary>
        private void MarkDone()
        {
            try
            {
                string strTaskId = string.Empty;
                // Replace acts on every occurrence, not only the prefix, so RS and RD become TR
                // and TK wherever they appear in the ID.
                strTaskId = hdnTaskID.Value.Replace("RS", "TR");
                strTaskId = strTaskId.Replace("RD", "TK");
                ArrayList arlNames = new ArrayList();
                ArrayList arlValues = new ArrayList();
                arlNames.Add("TASKTYPE");
                arlNames.Add("TASKID");
                arlNames.Add("STATUS");
                // A TR prefix means a routed task (TASK OUT); every other prefix, TK included, is
                // treated as PERSONAL.
                if (strTaskId.Substring(0, 2) == "TR")
                {
                    arlValues.Add("TASK OUT");
                }
                else
                {
                    arlValues.Add("PERSONAL");
                }
                arlValues.Add(strTaskId);
                arlValues.Add("D");
                // The three values must match TASKTYPE, TASKID and STATUS in that order, since the
                // two lists are paired by position.
                objDB.storeProcedureNonQuery("SETSTATUS", arlNames, arlValues);
                arlNames.Clear();
                arlValues.Clear();
                arlNames.Add("TASKTYPE");
                arlNames.Add("TASKID");
                arlNames.Add("RECURRENCE");
                // DELETETASK always gets the PERSONAL type here, even for routed tasks, together
                // with the ID converted back to its RS or RD form and F as the recurrence flag.
                arlValues.Add("PERSONAL");
                if (strTaskId.Substring(0, 2) == "TR")
                {
                    arlValues.Add(strTaskId.Replace("TR", "RS"));
                }
                else
                {
                    arlValues.Add(strTaskId.Replace("TK", "RD"));
                }
                arlValues.Add("F");
                objDB.storeProcedureNonQuery("DELETETASK", arlNames, arlValues);
                string sQry = string.Empty;
                if (strTaskId.Substring(0, 2) == "TR")
                {
                    // Routed tasks take their title from TASKROUTING, notify the member in the
                    // hidden field, and email both the owner and the assigned user by passing a
                    // comma-joined pair of IDs.
                    sQry = (string)(objDB.cmdExecuteScalar("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='" + SqlEscape(strTaskId) + "'", false));
                    if (hdnMemberid.Value != null)
                    {
                        CreateNotification(strTaskId, hdnMemberid.Value, sQry, Resources.Resource.TaskEvent_MarkDoneBy + clsAppSetting.ApplicationSetting.UserName, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                    }
                    // The bool result of SendTaskEmailAlert is discarded; any failure inside it
                    // has already been shown through Common.Error_Display.
                    _ = SendTaskEmailAlert(strTaskId, (string)(objDB.cmdExecuteScalar($"SELECT OWNERID + ',' + USERID FROM TASKROUTING WHERE TASKID='{SqlEscape(strTaskId)}'", false)), sQry, TaskType.ChangeStatus, Resources.Resource.clsTask_Status_Done);
                }
                else
                {
                    sQry = (string)(objDB.cmdExecuteScalar($"SELECT TASKTITLE FROM TASK WHERE TASKID='{SqlEscape(strTaskId)}'", false));
                    // Personal tasks take their title from TASK and email only the signed-in user;
                    // no notification is created for them.
                    _ = SendTaskEmailAlert(strTaskId, clsAppSetting.ApplicationSetting.UserID, sQry, TaskType.ChangeStatus, Resources.Resource.clsTask_Status_Done);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds a notification title and text from NotifyType and stores them through
        /// ADDNOTIFICATION with status N. A NotifyType that no case matches leaves the type, title
        /// and text null, and those nulls are stored.
        /// </summary>
        public void CreateNotification(string RefID, string UID, string strtask, string strEvent, JalraVex.SYSTEMNOFICATIONTYPE NotifyType)
        {
            try
            {
                // A UID of "-1" means no recipient, so nothing is stored; an empty UID is not
                // caught here and is passed on.
                if (UID == "-1")
                {
                    return;
                }
                string strType = null;
                string strTitle = null;
                string strDesc = null;
                ArrayList arlNames = null;
                ArrayList arlValues = null;
                arlNames = new ArrayList();
                arlValues = new ArrayList();
                switch (NotifyType)
                {
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT:
                        strType = "TASKEVENT";
                        strTitle = $"{Resources.Resource.TaskNotify_ChangeEvent} {clsAppSetting.ApplicationSetting.UserName}";
                        strDesc = $"{strEvent} {Resources.Resource.TaskNotify_for} {strtask}";
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEIN:
                        strType = "NOTEIN";
                        strTitle = $"{Resources.Resource.TaskNotify_NewNoteBy} {clsAppSetting.ApplicationSetting.UserName}";
                        strDesc = $"{Resources.Resource.TaskNotify_NewNoteAdded} {strtask}";
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEOUT:
                        strType = "NOTEOUT";
                        strTitle = $"{Resources.Resource.TaskNotify_NewNoteBy} {clsAppSetting.ApplicationSetting.UserName}";
                        strDesc = $"{Resources.Resource.TaskNotify_NewNoteAdded} {strtask}";
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWTASKIN:
                        strType = "TASKIN";
                        strTitle = $"{Resources.Resource.TaskNotify_NewTaskFrom} {clsAppSetting.ApplicationSetting.UserName}";
                        strDesc = strtask;
                        break;
                }
                // The six names pair by position with the six values added below: RefID, UID,
                // title, text, type, then the fixed status N.
                arlNames.Add("REFID");
                arlNames.Add("USERID");
                arlNames.Add("EVENTTITLE");
                arlNames.Add("EVENTCONTENT");
                arlNames.Add("EVENTTYPE");
                arlNames.Add("EVENTSTATUS");
                arlValues.Clear();
                arlValues.Add(RefID);
                arlValues.Add(UID);
                arlValues.Add(strTitle);
                arlValues.Add(strDesc);
                arlValues.Add(strType);
                arlValues.Add("N");
                objDB.storeProcedureNonQuery("ADDNOTIFICATION", arlNames, arlValues);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Queues one HTML email for each ID in the comma-separated TOUSERID list whose
        /// TASKEMAILALERT flags allow it. It returns true once the loop ends, even if nothing was
        /// queued, and false when no user is signed in or any step throws.
        /// </summary>
        public bool SendTaskEmailAlert(string strTaskId, string TOUSERID, string strTask, TaskType eType, string changedto)
        {
            ArrayList arlNames = new ArrayList();
            ArrayList arlValues = new ArrayList();
            try
            {
                string strBodyMsg = null;
                string strOwneMail = null;
                string strUserName = null;
                string strActivity = null;
                string strFooter = null;
                // Without a signed-in user name nothing is queued and false is returned, before
                // any database lookup.
                if (string.IsNullOrEmpty(clsAppSetting.ApplicationSetting.UserName))
                {
                    return false;
                }
                bool bToSent = false;
                // Each piece of the split is used as-is with no trimming, so "A, B" looks up " B"
                // with a leading space; a null TOUSERID throws here and the method returns false.
                string[] strTo = TOUSERID.Split(',');
                for (short intLoop = 0; intLoop <= strTo.Length - 1; intLoop++)
                {
                    bToSent = true;
                    // Character 1 of TASKEMAILALERT turns alerts on for that recipient; any value
                    // other than T skips them. A null scalar result makes ToString throw, which
                    // ends the whole loop in the catch.
                    if (objDB.cmdExecuteScalar($"SELECT SUBSTRING(TASKEMAILALERT,1,1) FROM USERMASTER WHERE USERID='{SqlEscape(strTo[intLoop])}'", false).ToString() == "T")
                    {
                        if (strTaskId != null)
                        {
                            // Character 2 set to T suppresses mail about the user's own actions:
                            // with a task ID, a recipient who is also the current user is skipped.
                            // Example: flags TT for the current user mean no mail, while TF still
                            // sends it.
                            if (clsAppSetting.ApplicationSetting.UserID == strTo[intLoop] && objDB.cmdExecuteScalar($"SELECT SUBSTRING(TASKEMAILALERT,2,1) FROM USERMASTER WHERE USERID='{SqlEscape(strTo[intLoop])}'", false).ToString() == "T")
                            {
                                bToSent = false;
                            }
                        }
                        else
                        {
                            // Without a task ID, only the first recipient can be suppressed by
                            // character 2.
                            if (intLoop == 0 && objDB.cmdExecuteScalar($"SELECT SUBSTRING(TASKEMAILALERT,2,1) FROM USERMASTER WHERE USERID='{SqlEscape(strTo[intLoop])}'", false).ToString() == "T")
                            {
                                bToSent = false;
                            }
                        }
                        if (bToSent)
                        {
                            arlNames.Clear();
                            arlValues.Clear();
                            arlNames.Add("EMAILALERTID");
                            arlValues.Add(System.Guid.NewGuid().ToString());
                            arlNames.Add("EMAILFROM");
                            arlValues.Add(clsAppSetting.ApplicationSetting.UserEmail);
                            arlNames.Add("EMAILTO");
                            strOwneMail = (string)(objDB.cmdExecuteScalar($"SELECT EMAIL FROM USERMASTER WHERE USERID='{SqlEscape(strTo[intLoop])}'", false));
                            // An email value of "-1" skips this recipient; the half-filled lists
                            // are cleared at the start of the next queued mail.
                            if (strOwneMail != "-1")
                            {
                                arlValues.Add(strOwneMail);
                                arlNames.Add("EMAILCC");
                                arlValues.Add(DBNull.Value);
                                arlNames.Add("EMAILBCC");
                                arlValues.Add(DBNull.Value);
                                arlNames.Add("EMAILSUBJECT");
                                arlValues.Add($"{Resources.Resource.TaskAlert_Title} {strTask}");

                                // The greeting uses FULLNAME unless it is null or empty, in which
                                // case USERNAME is used.
                                strUserName = (string)(objDB.cmdExecuteScalar("SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" + SqlEscape(strTo[intLoop]) + "'", false));
                                strBodyMsg = "<table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 90%;color: black\">";
                                strBodyMsg += "<tr><td align=left>";
                                strBodyMsg = $"{strBodyMsg}{strUserName},";
                                strBodyMsg = $"{strBodyMsg}<BR> </BR><BR> </BR>{Resources.Resource.TaskAlert_Header}";
                                strBodyMsg = $"{strBodyMsg}<BR> </BR><BR> </BR>{Resources.Resource.Mod_Task}: {strTask}";
                                switch (eType)
                                {
                                    case TaskType.newTask:
                                        strActivity = Resources.Resource.TaskType_NewTask;
                                        break;
                                    case TaskType.ChangeTask:
                                        strActivity = Resources.Resource.TaskType_EditTask + " " + changedto;
                                        break;
                                    case TaskType.ChangePriority:
                                        strActivity = Resources.Resource.TaskType_Prioritychanged + " " + changedto;
                                        break;
                                    case TaskType.ChangeStatus:
                                        strActivity = Resources.Resource.TaskType_StatusChanged + " " + changedto;
                                        break;
                                    case TaskType.AddNotes:
                                        strActivity = Resources.Resource.TaskType_NewNote;
                                        break;
                                    case TaskType.TaskForwarded:
                                        strActivity = Resources.Resource.TaskType_Forwared;
                                        break;
                                    case TaskType.DueDateChanged:
                                        strActivity = Resources.Resource.TaskType_DueDtChanged;
                                        break;
                                    case TaskType.NewForwardedTask:
                                        strActivity = Resources.Resource.TaskType_NewForwardTask;
                                        break;
                                }
                                strBodyMsg = strBodyMsg + "<BR> </BR>" + Resources.Resource.Task_Activity_Type + " " + strActivity;
                                strBodyMsg = strBodyMsg + "<BR></BR>" + Resources.Resource.Task_ByUser + " " + clsAppSetting.ApplicationSetting.UserFullName;
                                // The date uses a fixed MM/dd/yyyy pattern rather than the culture
                                // set in InitializeCulture, and shows only the day, never the
                                // time.
                                strBodyMsg = $"{strBodyMsg}<BR></BR>{Resources.Resource.Task_DateTime} {DateTime.Today.ToString("MM/dd/yyyy")}";
                                strFooter = "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 90%;color: black\"><tr bgcolor=#dddddd><td align=left>" + Resources.Resource.Task_EmailFooter + "</td></tr></table></td></tr></table>";
                                strBodyMsg = strBodyMsg + "\r\n\r\n" + strFooter;
                                arlNames.Add("EMAILBODY");
                                arlValues.Add(strBodyMsg);
                                arlNames.Add("ATTACHFILEID");
                                arlValues.Add(DBNull.Value);
                                // The mail is only queued through ADDEMAILALERTQUEUE with a fresh
                                // GUID as its ID; sending is not done in this method.
                                objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", arlNames, arlValues);
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                arlNames = null;
                arlValues = null;
            }
        }

        /// <summary>
        /// Writes a system note describing EventType to the task through ADDTASKNOTE, with user
        /// type S and a null user ID. An EventType that no case matches stores a null note. A
        /// TaskId shorter than two characters throws in the unFileTask branch and lands in the
        /// catch.
        /// </summary>
        public void AddSystemTaskEvent(SystemTaskEvent EventType, string TaskId, string ForwardedUser = "", string ForwardedNotes = "", string newpriority = "", string FileName = "", string OldStatus = "D", string fromDt = "", string ToDt = "", string Userid = "")
        {
            try
            {
                ArrayList arlNames = new ArrayList();
                ArrayList arlValue = new ArrayList();
                string strNote = null;
                switch (EventType)
                {
                    case SystemTaskEvent.ChangePriority:
                        // newpriority H is read as a change from normal to high; any other value
                        // is read as high to normal, so the resource string gets the old level,
                        // the new level and the user name.
                        strNote = string.Format(Resources.Resource.TaskEvent_PriorityChanged, (newpriority == "H" ? Resources.Resource.clsTask_NormalPrority : Resources.Resource.clsTask_HighPrority), (newpriority == "H" ? Resources.Resource.clsTask_HighPrority : Resources.Resource.clsTask_NormalPrority), clsAppSetting.ApplicationSetting.UserName);
                        break;
                    case SystemTaskEvent.DocumentAdded:
                        strNote = string.Format(Resources.Resource.TaskEvent_AttachDoc, FileName, clsAppSetting.ApplicationSetting.UserName);
                        break;
                    case SystemTaskEvent.DocumentDeleted:
                        strNote = string.Format(Resources.Resource.TaskEvent_RemoveDoc, FileName, clsAppSetting.ApplicationSetting.UserName);
                        break;
                    case SystemTaskEvent.Forward:
                        // A forward without notes says so; with notes, the notes follow the
                        // sentence on a new line.
                        if (string.IsNullOrEmpty(ForwardedNotes))
                        {
                            strNote = clsAppSetting.ApplicationSetting.UserName + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + ForwardedUser + " " + Resources.Resource.TaskEvent_WithoutNote;
                        }
                        else
                        {
                            strNote = clsAppSetting.ApplicationSetting.UserName + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + ForwardedUser + " " + Resources.Resource.TaskEvent_WithNote + "\r\n" + ForwardedNotes;
                        }
                        break;
                    case SystemTaskEvent.MarkDone:
                        strNote = Resources.Resource.TaskEvent_MarkDoneBy + " " + clsAppSetting.ApplicationSetting.UserName;
                        break;
                    case SystemTaskEvent.MarkUndone:
                        strNote = Resources.Resource.TaskEvent_MarkPendingBy + " " + clsAppSetting.ApplicationSetting.UserName;
                        break;
                    case SystemTaskEvent.FileTask:
                        strNote = Resources.Resource.TaskEvent_Filed + " " + clsAppSetting.ApplicationSetting.UserName;
                        break;
                    case SystemTaskEvent.unFileTask:
                        strNote = Resources.Resource.TaskEvent_Unfiled + " " + clsAppSetting.ApplicationSetting.UserName;
                        break;
                    case SystemTaskEvent.DueDateChanged:
                        strNote = string.Format(Resources.Resource.TaskEvent_DueDtChangedTOBY, fromDt, ToDt, clsAppSetting.ApplicationSetting.UserName);
                        break;
                    case SystemTaskEvent.TitleChanged:
                        strNote = Resources.Resource.TaskEvent_TitleChangedBy + " " + clsAppSetting.ApplicationSetting.UserName;
                        break;
                }
                arlNames = new ArrayList();
                arlValue = new ArrayList();
                // Unfiling a task whose old status was C first records a separate mark-done note
                // and notifies Userid, so two notes are written in that order. The default
                // OldStatus D skips this.
                if (EventType == SystemTaskEvent.unFileTask && OldStatus == "C")
                {
                    string strDoneNote = Resources.Resource.TaskEvent_MarkDoneBy + " " + clsAppSetting.ApplicationSetting.UserName;
                    arlNames.Clear();
                    arlNames.Add("TASKID");
                    arlNames.Add("NOTE");
                    arlNames.Add("USERTYPE");
                    arlNames.Add("USERID");
                    arlValue.Clear();
                    arlValue.Add(TaskId);
                    arlValue.Add(strDoneNote);
                    arlValue.Add("S");
                    arlValue.Add(DBNull.Value);
                    objDB.storeProcedureNonQuery("ADDTASKNOTE", arlNames, arlValue);
                    string sQry = null;
                    if (TaskId.Substring(0, 2) == "TR")
                    {
                        sQry = (string)(objDB.cmdExecuteScalar($"SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='{SqlEscape(TaskId)}'", false));
                    }
                    else
                    {
                        sQry = (string)(objDB.cmdExecuteScalar($"SELECT TASKTITLE FROM TASK WHERE TASKID='{SqlEscape(TaskId)}'", false));
                    }
                    // Userid defaults to an empty string, which CreateNotification does not skip,
                    // unlike "-1".
                    CreateNotification(TaskId, Userid, sQry, $"{Resources.Resource.TaskEvent_MarkDoneBy} {clsAppSetting.ApplicationSetting.UserName}", JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                }
                // The event note itself is written in every case, after the optional mark-done
                // note.
                arlNames.Clear();
                arlNames.Add("TASKID");
                arlNames.Add("NOTE");
                arlNames.Add("USERTYPE");
                arlNames.Add("USERID");
                arlValue.Clear();
                arlValue.Add(TaskId);
                arlValue.Add(strNote);
                arlValue.Add("S");
                arlValue.Add(DBNull.Value);
                objDB.storeProcedureNonQuery("ADDTASKNOTE", arlNames, arlValue);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles the dialog's confirm button. Mark done runs MarkDone; remind me either snoozes
        /// the reminder by a chosen offset or, with index 0, deletes the reminder record. The
        /// personal task list is then reloaded and the browser is told to run OnCloseClick().
        /// </summary>
        protected void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                ArrayList arlfieldNames = new ArrayList();
                ArrayList arlValues = new ArrayList();
                // The two option checks are independent, so each checked option runs, mark done
                // first.
                if (optMarkDone.Checked == true)
                {
                    MarkDone();
                }
                if (optRemindMe.Checked == true)
                {
                    // hdnSelectedIndex holds the chosen snooze offset as text; "0" means dismiss
                    // rather than snooze.
                    if (hdnSelectedIndex.Value != "0")
                    {
                        DateTime dtReminder;
                        string strTaskId = string.Empty;
                        // Index to offset: 1 to 3 are 5, 15 and 30 minutes; 4 to 6 are 1, 2 and 6
                        // hours; 7 to 9 are 1, 2 and 7 days; any other value means now. Example:
                        // index 2 at 14:50 gives 15:05.
                        switch (hdnSelectedIndex.Value)
                        {
                            case "1":
                                dtReminder = DateTime.Now.AddMinutes(5);
                                break;
                            case "2":
                                dtReminder = DateTime.Now.AddMinutes(15);
                                break;
                            case "3":
                                dtReminder = DateTime.Now.AddMinutes(30);
                                break;
                            case "4":
                                dtReminder = DateTime.Now.AddHours(1);
                                break;
                            case "5":
                                dtReminder = DateTime.Now.AddHours(2);
                                break;
                            case "6":
                                dtReminder = DateTime.Now.AddHours(6);
                                break;
                            case "7":
                                dtReminder = DateTime.Now.AddDays(1);
                                break;
                            case "8":
                                dtReminder = DateTime.Now.AddDays(2);
                                break;
                            case "9":
                                dtReminder = DateTime.Now.AddDays(7);
                                break;
                            default:
                                dtReminder = DateTime.Now;
                                break;
                        }
                        // This goes the other way from MarkDone: TR becomes RS, and anything else
                        // has TK replaced by RD, so an ID already starting with RS or RD is left
                        // unchanged.
                        if (hdnTaskID.Value.Substring(0, 2) == "TR")
                        {
                            strTaskId = hdnTaskID.Value.Replace("TR", "RS");
                        }
                        else
                        {
                            strTaskId = hdnTaskID.Value.Replace("TK", "RD");
                        }
                        // Date and time are stored apart; the date is formatted and later parsed
                        // back in the same culture, which drops the time part. Example: index 4 at
                        // 23:30 gives the next day's date and 00:30.
                        string ReminderDate = dtReminder.ToShortDateString();
                        string ReminderTime = dtReminder.ToString("HH:mm");
                        // A task ID (TK or TR) creates or updates the reminder record in its RS or
                        // RD form, and any other prefix snoozes the existing record directly.
                        if (hdnTaskID.Value.Substring(0, 2) == "TK" || hdnTaskID.Value.Substring(0, 2) == "TR")
                        {
                            arlfieldNames.Add("COMMAND");
                            arlfieldNames.Add("TASKTYPE");
                            arlfieldNames.Add("TASKID");
                            arlfieldNames.Add("TASKTITLE");
                            arlfieldNames.Add("DUEDATE");
                            arlfieldNames.Add("PRIORITY");
                            arlfieldNames.Add("REMINDERDATE");
                            arlfieldNames.Add("REMINDERTIME");
                            arlfieldNames.Add("RECURRENCE");
                            arlfieldNames.Add("OWNERID");
                            arlfieldNames.Add("MEMBERID");
                            arlfieldNames.Add("FILEID");
                            arlfieldNames.Add("STATUS");
                            arlfieldNames.Add("CREATIONDATE");
                            if (hdnTaskID.Value.Substring(0, 2) == "TR")
                            {
                                // COUNT on the converted ID decides the command: a nonzero count
                                // gives UPDATE, and zero gives INSERT.
                                if (objDB.cmdExecuteScalar($"SELECT COUNT(TASKID) FROM TASKROUTING WHERE TASKID='{SqlEscape(strTaskId)}'", false).ToString() != "0")
                                {
                                    arlValues.Add("UPDATE");
                                }
                                else
                                {
                                    arlValues.Add("INSERT");
                                }
                            }
                            else
                            {
                                if (objDB.cmdExecuteScalar($"SELECT COUNT(TASKID) FROM TASK WHERE TASKID='{SqlEscape(strTaskId)}'", false).ToString() != "0")
                                {
                                    arlValues.Add("UPDATE");
                                }
                                else
                                {
                                    arlValues.Add("INSERT");
                                }
                            }
                            if (hdnTaskID.Value.Substring(0, 2) == "TR")
                            {
                                arlValues.Add("TASK OUT");
                            }
                            else
                            {
                                arlValues.Add("PERSONAL");
                            }
                            arlValues.Add(strTaskId);
                            // The fourteen values follow the fourteen names in order. The title is
                            // taken from the editable memo, so user edits are saved, and the
                            // record gets priority N, status C, and null recurrence, file and
                            // creation date.
                            arlValues.Add(memoReminder.Text);
                            // A null dtDueDate is stored as null, and an unparseable due date is
                            // stored as DateTime.MinValue, following Page_Load.
                            arlValues.Add(dtDueDate);
                            arlValues.Add("N");
                            arlValues.Add(Convert.ToDateTime(ReminderDate));
                            arlValues.Add(ReminderTime);
                            arlValues.Add(DBNull.Value);
                            arlValues.Add(clsAppSetting.ApplicationSetting.UserID);
                            if (hdnMemberid.Value == null)
                            {
                                arlValues.Add(DBNull.Value);
                            }
                            else
                            {
                                arlValues.Add(hdnMemberid.Value);
                            }
                            arlValues.Add(DBNull.Value);
                            arlValues.Add("C");
                            arlValues.Add(DBNull.Value);
                            objDB.storeProcedureNonQuery("TASKMANIPULATION", arlfieldNames, arlValues);
                        }
                        else
                        {
                            // Here the hidden ID is used as-is, and the date goes in as its
                            // culture-formatted string rather than a DateTime.
                            arlfieldNames.Add("TASKID");
                            arlfieldNames.Add("REMINDERDATE");
                            arlfieldNames.Add("REMINDERTIME");
                            arlValues.Add(hdnTaskID.Value);
                            arlValues.Add(ReminderDate);
                            arlValues.Add(ReminderTime);
                            objDB.storeProcedureNonQuery("UPDATESNOOZEREMINDER", arlfieldNames, arlValues);
                        }
                    }
                    else
                    {
                        // Dismissing deletes the record only for RS or RD IDs, mapping RS to TASK
                        // OUT and RD to PERSONAL; a TK or TR ID with index 0 changes nothing.
                        if (hdnTaskID.Value.Substring(0, 2) == "RD" || hdnTaskID.Value.Substring(0, 2) == "RS")
                        {
                            arlfieldNames.Add("TASKTYPE");
                            arlfieldNames.Add("TASKID");
                            arlfieldNames.Add("RECURRENCE");
                            if (hdnTaskID.Value.Substring(0, 2) == "RS")
                            {
                                arlValues.Add("TASK OUT");
                            }
                            else
                            {
                                arlValues.Add("PERSONAL");
                            }
                            arlValues.Add(hdnTaskID.Value);
                            arlValues.Add("F");
                            objDB.storeProcedureNonQuery("DELETETASK", arlfieldNames, arlValues);
                        }
                    }
                }
                // This must follow all the database work above, since it disposes the helper that
                // objDB then holds.
                RefreshPersonalTask();
                // The script runs OnCloseClick() in the browser when the response loads; it is
                // registered even if MarkDone reported an error, because that method catches its
                // own exceptions.
                Page.ClientScript.RegisterStartupScript(GetType(), "alert", "OnCloseClick();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Reloads the signed-in user's personal tasks, removes the one just handled, and stores
        /// the table in Session["TaskReminder"]. It uses its own fresh helper, opened and disposed
        /// here.
        /// </summary>
        private void RefreshPersonalTask()
        {
            try
            {
                // Replaces the shared field, so the earlier helper is dropped without being closed
                // here, and the field ends up holding a disposed instance.
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable dtTask;
                ArrayList arlValues = new ArrayList();
                ArrayList arlNames = new ArrayList();
                arlNames.Add("USERID");
                arlValues.Add(clsAppSetting.ApplicationSetting.UserID);
                dtTask = new DataTable();
                dtTask = objDB.storeProcedureDataTable("GET_PERSONAL_TASKS", arlNames, arlValues);
                DataRow[] rows;
                // Only RD is mapped back to TK before the lookup; an ID that starts with RS is
                // searched as-is. Only the first matching row is removed.
                string strTaskId = hdnTaskID.Value.Replace("RD", "TK");
                rows = dtTask.Select("TASKID ='" + SqlEscape(strTaskId) + "'");
                if (rows.Length != 0)
                {
                    dtTask.Rows.Remove(rows[0]);
                }
                // The table is stored even when no row matched, so the session always reflects the
                // latest GET_PERSONAL_TASKS result after a successful call.
                Session["TaskReminder"] = dtTask;
                arlValues.Clear();
                arlNames.Clear();
                objDB.closeConnection();
                objDB.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
