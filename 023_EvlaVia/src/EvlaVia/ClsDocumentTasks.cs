/*
 * Reads and changes task records, writes task history notes, posts in-app notifications, and
 * queues task alert e-mails and free-form e-mails. It does all of this through stored procedures
 * and inline queries. Each public method builds and opens its own clsSQLDBOperation from
 * Common.GetConnStr(). Every public method catches exceptions, so most failures show up only as an
 * empty or null table, a false return or a silent no-op. The current user's ID, name and e-mail
 * are read from clsAppSetting.ApplicationSetting on each call. AddSystemTaskEvent may call
 * CreateNotification, and SetStatus and SetPriority call SendTaskEmailAlert while their own
 * connection is still open, so those paths hold two connections at once.
 */
using DBOperation;
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;

namespace EvlaVia
{
    /// <summary>
    /// Has no fields; each call works through its own database connection, so an instance carries
    /// nothing from one call to the next.
    /// </summary>
    public class ClsDocumentTasks
    {
        /// <summary>
        /// Doubles single quotes so a value can be placed inside a SQL string literal
        /// </summary>
        private static string EscapeSql(string value)
        {
            // A null value becomes an empty string, and O'Brien becomes O''Brien; every ID placed
            // inside quoted query text in this class goes through here.
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Encodes a plain text value for placing inside the HTML e-mail body
        /// </summary>
        private static string HtmlText(object value)
        {
            // Convert.ToString turns null and DBNull into an empty string, and HtmlEncode escapes
            // characters such as <, > and & so database text shows as text in the HTML body rather
            // than as markup.
            return System.Net.WebUtility.HtmlEncode(Convert.ToString(value));
        }

        /// <summary>
        /// Returns the Tasks of the document
        /// </summary>
        public DataTable GetDocumentTasks(string FileID)
        {
            // Created before the try so the finally block can reach it; a failure in
            // OpenConnection is caught below and the method returns the empty table.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());

            // Starts as an empty table so the caller gets a non-null result even when the query
            // fails.
            DataTable DTTask = new DataTable();
            ArrayList parmName = null;
            ArrayList parmValue = null;

            try
            {
                // Names and values are built in the same order, FILEID then USERID, and each value
                // sits at the same index as its name; adding a parameter means adding to both
                // lists at that position.
                parmName = new ArrayList();
                parmName.Add("FILEID");
                parmName.Add("USERID");

                parmValue = new ArrayList();
                parmValue.Add(FileID);
                parmValue.Add(clsAppSetting.ApplicationSetting.UserID);


                objsqlDB.OpenConnection();
                // Only the first table of the returned set is kept.
                DTTask = objsqlDB.storeProcedureDataset("GET_TASKS", parmName, parmValue).Tables[0];
            }
            catch (Exception)
            { }
            finally
            {
                // Runs after both success and a swallowed failure.
                objsqlDB.closeConnection();
            }

            return DTTask;
        }

        /// <summary>
        /// Add tasks events to history for viewing
        /// </summary>
        public void AddSystemTaskEvent(SystemTaskEvent EventType,string TaskId,string ForwardedUser="" ,string ForwardedNotes="",
                    string newpriority="",string FileName = "",string OldStatus="D",string fromDt="",string ToDt="",string Userid="")
        {
            // Display name of the acting user, used as the "by" part of every event text built
            // below.
            string strevent = Convert.ToString(clsAppSetting.ApplicationSetting.UserName);
            // Stays null for any event type the switch does not handle, and the note is then
            // written with a null NOTE.
            string events = null;


            try
            {
                clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());               
                objsqlDB.OpenConnection();

                switch (EventType)
                {
                    case SystemTaskEvent.ChangePriority:
                        // newpriority is the priority after the change, and the old one is taken
                        // to be the other of the two: "H" formats as (Normal, High, user), and any
                        // other value formats as (High, Normal, user).
                        events = string.Format(Resources.Resource.TaskEvent_PriorityChanged,
                            (newpriority == "H") ? Resources.Resource.Priority_Normal : Resources.Resource.Priority_High,
                        (newpriority == "H") ? Resources.Resource.Priority_High : Resources.Resource.Priority_Normal, strevent);
                        break;
                    case SystemTaskEvent.DocumentAdded:
                        //Event=”Document: <Document Name> attached by  <username>"
                        events = string.Format(Resources.Resource.TaskEvent_AttachDoc, FileName, strevent);

                        break;
                    case SystemTaskEvent.DocumentDeleted:                        
                        // Event="Document: <Document Name> removed by  <username>"
                        events = string.Format(Resources.Resource.TaskEvent_RemoveDoc, FileName, strevent);
                        break;
                    case SystemTaskEvent.Forward:
                        // Null or empty notes take the without-notes wording; otherwise the notes
                        // are placed after a line break.
                        if (string.IsNullOrEmpty(ForwardedNotes))
                        {
                            //Event="Task Forwarded to  <username>  without  'notes'“
                            events = strevent + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + ForwardedUser + " " + Resources.Resource.TaskEvent_WithoutNote;
                        }
                        else
                        {
                            //Event="Task Forwarded to <username> with Notes: NOTES"
                            events = strevent + " " + Resources.Resource.TaskEvent_ForwardedTo + " " + ForwardedUser + " " + Resources.Resource.TaskEvent_WithNote
                                + "\n" + ForwardedNotes;
                        }
                        break;

                    case SystemTaskEvent.MarkDone:
                        events = Resources.Resource.TaskEvent_MarkDoneBy + " " + strevent;
                        break;

                    case SystemTaskEvent.MarkUndone:
                        events = Resources.Resource.TaskEvent_MarkPendingBy + " " + strevent;
                        break;
                    case SystemTaskEvent.FileTask:
                        // The text starts with a space, and the user name is appended directly
                        // after the resource text with no separator added here.
                        events = " " + Resources.Resource.TaskEvent_Filed + strevent;
                        break;
                    case SystemTaskEvent.unFileTask:
                        events = " " + Resources.Resource.TaskEvent_Unfiled + strevent;
                        break;
                    case SystemTaskEvent.DueDateChanged:
                        // fromDt and ToDt go into the format exactly as given, so callers pass
                        // them already formatted for display.
                        events = string.Format(Resources.Resource.TaskEvent_DueDtChangedTOBY, fromDt, ToDt, strevent);
                        break;
                    case SystemTaskEvent.TitleChanged:
                        events = Resources.Resource.TaskEvent_TitleChangedBy + " " + strevent;
                        break;

                }

                ArrayList parmName = new ArrayList();
                ArrayList parmValue = new ArrayList();

                // MARK DONE EVENT (OUT TASK)
                if (EventType == SystemTaskEvent.unFileTask && OldStatus=="C")
                {
                    // When a task with OldStatus "C" is unfiled, events is replaced with the
                    // mark-done text and written here as its own note; the general write further
                    // down then adds a second note with that same text.
                    events = Resources.Resource.TaskEvent_MarkDoneBy + " " + strevent;

                    parmName.Clear();
                    parmName.Add("TASKID");
                    parmName.Add("NOTE");
                    parmName.Add("USERTYPE");
                    parmName.Add("USERID");

                    parmValue.Clear();
                    parmValue.Add(TaskId);
                    parmValue.Add(events);
                    // Every note written by this method uses USERTYPE "S".
                    parmValue.Add("S");
                    // Userid is the caller's parameter and not the logged-in user's ID, and it
                    // defaults to an empty string.
                    parmValue.Add(Userid);

                    objsqlDB.storeProcedureNonQuery("ADDTASKNOTE", parmName, parmValue);

                    // The scalar read from TASKROUTING for this task is passed to
                    // CreateNotification as its strtask argument, where it becomes part of the
                    // notification content.
                    string TOUSERID = objsqlDB.cmdExecuteScalar("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='"+EscapeSql(TaskId)+"'",false).ToString();
                    CreateNotification(TaskId, Userid, TOUSERID, Resources.Resource.TaskEvent_MarkDoneBy + " " + strevent, JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                }

                // The general note is written for every event type, including the unfile case
                // handled just above.
                parmName.Clear();
                parmName.Add("TASKID");
                parmName.Add("NOTE");
                parmName.Add("USERTYPE");
                parmName.Add("USERID");

                parmValue.Clear();
                parmValue.Add(TaskId);
                parmValue.Add(events);
                parmValue.Add("S");
                parmValue.Add(Userid);

                objsqlDB.storeProcedureNonQuery("ADDTASKNOTE", parmName, parmValue);

                // Reached only when nothing above has thrown.
                objsqlDB.closeConnection();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Retrieves all the notes & events on a task
        /// </summary>
        public DataTable FillNotesEvents(string strTaskId)
        {
            // Opened before the try, so an exception from OpenConnection reaches the caller
            // instead of being swallowed.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
            objsqlDB.OpenConnection();

            DataTable NotesData = new DataTable();
            try
            {
                ArrayList ParamName = new ArrayList();
                ArrayList ParamValue = new ArrayList();

                ParamName.Add("TASKID");
                ParamValue.Add(strTaskId);

                ParamName.Add("ALL");
                // ALL is passed as the integer 0, not as a string.
                ParamValue.Add(0);

                // Fills NotesData through ref, so after a failure the caller still gets the empty
                // table created above.
                objsqlDB.storeProcedureDataTable("GETTASKNOTES", ref NotesData, ParamName, ParamValue);
            }
            catch (Exception)
            {
            }

            // Runs after the catch as well, so the connection is closed after a swallowed failure.
            objsqlDB.closeConnection();
            return NotesData;
        }

        /// <summary>
        /// Adds a new notification for the other user (in case of tasks)
        /// </summary>
        public void CreateNotification(string RefID, string UID, string strtask, string strEvent, JalraVex.SYSTEMNOFICATIONTYPE NotifyType)
        {
            try
            {
                // All three stay null if NotifyType is not one of the four handled cases, and
                // ADDNOTIFICATION is then called with null title, content and type.
                string EventType = null;
                string strEventtitle = null;
                string strEventContent = null;
                ArrayList prmName = null;
                ArrayList prmValue = null;

                prmName = new ArrayList();
                prmValue = new ArrayList();

                // The acting user's name appears only in the title; the UID argument is what gets
                // stored as USERID.
                string strUserName = Convert.ToString(clsAppSetting.ApplicationSetting.UserName);

                clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
                objsqlDB.OpenConnection();

                switch (NotifyType)
                {
                    // strEvent is used only for NEWEVENT; the other types build their content from
                    // strtask alone.
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT:
                        EventType = "TASKEVENT";
                        strEventtitle = Resources.Resource.TaskNotify_ChangeEvent + " " + strUserName;
                        strEventContent = strEvent + " " + Resources.Resource.TaskNotify_for + " " + strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEIN:
                        // NEWNOTEIN and NEWNOTEOUT build identical title and content and differ
                        // only in EVENTTYPE.
                        EventType = "NOTEIN";
                        strEventtitle =Resources.Resource.TaskNotify_NewNoteBy + " "+ strUserName;
                        strEventContent =Resources.Resource.TaskNotify_NewNoteAdded+" "+ strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEOUT:
                        EventType = "NOTEOUT";
                        strEventtitle = Resources.Resource.TaskNotify_NewNoteBy + " " + strUserName;
                        strEventContent = Resources.Resource.TaskNotify_NewNoteAdded + " " + strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWTASKIN:
                        EventType = "TASKIN";
                        strEventtitle = Resources.Resource.TaskNotify_NewTaskFrom + " " + strUserName;
                        // For a new incoming task, strtask alone is the whole content.
                        strEventContent = strtask;
                        break;
                }
                
                // The six names line up by index with the six values added below.
                prmName.Add("REFID");
                prmName.Add("USERID");           
                prmName.Add("EVENTTITLE");
                prmName.Add("EVENTCONTENT");
                prmName.Add("EVENTTYPE");
                prmName.Add("EVENTStatus");

                prmValue.Clear();
                prmValue.Add(RefID);
                prmValue.Add(UID);               
                prmValue.Add(strEventtitle);
                prmValue.Add(strEventContent);
                prmValue.Add( EventType);
                // Every notification is created with EVENTStatus "N".
                prmValue.Add("N");


                objsqlDB.storeProcedureNonQuery("ADDNOTIFICATION", prmName, prmValue);
                objsqlDB.closeConnection();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Queues task e-mail alerts for the given users
        /// </summary>
        public bool SendTaskEmailAlert(string strTaskId, string TOUSERID, string strTask, TaskType eType, string changedto,
                                               string strDocumentId = "")
        {
            // These lists are reused for each recipient and cleared before each queue entry is
            // built.
            ArrayList emailalertpara = new ArrayList();
            ArrayList emailalertparaValue = new ArrayList();
            clsSQLDBOperation objDBOPERATION = null;

            try
            {

                string EmailContent = null;
                string EmailTo = null;
                string CRNAME = null;
                string strsubject = null;
                


                // If the current user has no e-mail address, the method opens no connection and
                // queues nothing, and it returns false, just as it does after a failure.
                if (string.IsNullOrEmpty(clsAppSetting.ApplicationSetting.UserEmail))
                {
                    //NO SENDER EMAIL ID
                    return false;
                }

                // Removes a single trailing ", " separator, so "High, " becomes "High"; only one
                // occurrence is removed.
                if (changedto.EndsWith(", "))
                {
                    changedto = changedto.Substring(0,changedto.Length-2);
                }

                bool IncludeMe = false;

                // Splits on "," with no trimming and no removal of empty entries: "U1,U2" gives
                // two IDs, and "U1, U2" gives "U1" and " U2".
                string[] ToUsers = TOUSERID.Split(new string[] { "," }, StringSplitOptions.None);
                objDBOPERATION = new clsSQLDBOperation(Common.GetConnStr());
                objDBOPERATION.OpenConnection();

                // The sender's ID, compared below with the task owner.
                string StrCRFROMUSER = clsAppSetting.ApplicationSetting.UserID;

                for (short i = 0; i <= ToUsers.Length - 1; i++)
                {
                    // Each recipient starts out included, and the checks below can exclude it.
                    IncludeMe = true;

                    // A recipient is considered only when the first character of its
                    // TASKEMAILALERT is "T"; otherwise it is skipped and nothing is queued for it.
                    if (objDBOPERATION.cmdExecuteScalar("SELECT SUBSTRING(TASKEMAILALERT,1,1) FROM USERMASTER WHERE USERID='" + EscapeSql(ToUsers[i]) + "'",false).ToString() == "T")
                    {
                        // With a task ID, the exclusion depends on the sender: if the current user
                        // owns the task and the second character of the current user's own flag is
                        // "T", this test gives the same answer for every recipient, so all of them
                        // are skipped.
                        if (strTaskId != null)
                        {
                            if (StrCRFROMUSER == objDBOPERATION.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + EscapeSql(strTaskId) + "'",false).ToString())
                            {
                                if (objDBOPERATION.cmdExecuteScalar("SELECT SUBSTRING(TASKEMAILALERT,2,1) FROM USERMASTER WHERE USERID='" + EscapeSql(StrCRFROMUSER) + "'",false).ToString() == "T")
                                {
                                    IncludeMe = false;
                                }
                            }
                        }
                        else
                        {
                            // Without a task ID, only the first recipient is tested, against the
                            // second character of its own flag; later recipients are always
                            // included.
                            if (i == 0)
                            {
                                if (objDBOPERATION.cmdExecuteScalar("SELECT SUBSTRING(TASKEMAILALERT,2,1) FROM USERMASTER WHERE USERID='" + EscapeSql(ToUsers[i].ToString()) + "'",false).ToString() == "T")
                                {
                                    IncludeMe = false;
                                }

                            }
                        }

                        if (IncludeMe)
                        {
                            emailalertpara.Clear();
                            emailalertparaValue.Clear();

                            emailalertpara.Add("EMAILALERTID");
                            // A new GUID identifies each queued message.
                            emailalertparaValue.Add(System.Guid.NewGuid());

                            emailalertpara.Add("EMAILFROM");
                            emailalertparaValue.Add(clsAppSetting.ApplicationSetting.UserEmail);

                            emailalertpara.Add("EMAILTO");
                            // The EMAILTO name is already in the list at this point; when the
                            // address is skipped, the leftover name is discarded by the Clear
                            // calls for the next recipient.
                            EmailTo = objDBOPERATION.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" + EscapeSql(ToUsers[i]) + "'",false).ToString();
                            // A result of "-1" means nothing is queued for this recipient.
                            if (EmailTo != "-1")
                            {
                                emailalertparaValue.Add(EmailTo);

                                emailalertpara.Add("EMAILCC");
                                emailalertparaValue.Add(DBNull.Value);

                                emailalertpara.Add("EMAILBCC");
                                emailalertparaValue.Add(DBNull.Value);


                                // Sender display name: FULLNAME when it is neither null nor empty,
                                // otherwise USERNAME; the query returns the same value for every
                                // recipient.
                                CRNAME = objDBOPERATION.cmdExecuteScalar("SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" + EscapeSql(clsAppSetting.ApplicationSetting.UserID) + "'",false).ToString();

                                // strsubject is declared outside the loop, so an eType not listed
                                // here keeps the previous recipient's subject, or null for the
                                // first recipient.
                                switch (eType)
                                {
                                    case TaskType.newTask:
                                        strsubject = Resources.Resource.TaskType_NewTask;
                                        break;
                                    case TaskType.ChangeTask:
                                        // For ChangeTask, the caller's changedto text is the whole
                                        // subject, with no resource prefix.
                                        strsubject = changedto;
                                        break;
                                    case TaskType.ChangePriority:
                                        strsubject = Resources.Resource.TaskType_Prioritychanged+" "+changedto;
                                        break;
                                    case TaskType.ChangeStatus:
                                        strsubject = Resources.Resource.TaskType_StatusChanged+" "+changedto;
                                        break;
                                    case TaskType.AddNotes:
                                        strsubject = Resources.Resource.TaskType_NewNote;
                                        break;

                                    case TaskType.TaskForwarded:
                                        strsubject = Resources.Resource.TaskType_Forwared;
                                        break;
                                    case TaskType.DueDateChanged:
                                        strsubject = Resources.Resource.TaskType_DueDtChanged;
                                        break;

                                    case TaskType.NewForwardedTask:
                                        strsubject = Resources.Resource.TaskType_NewForwardTask;
                                        break;

                                }

                                emailalertpara.Add("EMAILSUBJECT");
                                // The subject goes into {0} and the sender name into {1} of the
                                // TaskAlert_Title format.
                                emailalertparaValue.Add(string.Format(Resources.Resource.TaskAlert_Title,
                                                    strsubject, CRNAME));
                                
                                // get the default tags and fill in the email
                                string strTemplate = objDBOPERATION.cmdExecuteScalar("SELECT DBO.GETKEYTAG('TASKEMAILALERT')",false).ToString();
                                
                                // The document list is rebuilt for each recipient and comes out
                                // the same each time.
                                string FileList = "";

                                // Fixed HTML fragments: the header labels are inserted as they
                                // are, and the two format strings wrap already-encoded text.
                                string Attachheader = "<i><span style='font-size:11.0pt;font-family:Calibri,sans-serif;color:black'>Document: </span></i>";
                                string Description = "<i><span style='font-size:11.0pt;font-family:Calibri,sans-serif;color:black'>Description: </span></i>";
                                string attachformat = "<span style='font-family:Calibri,sans-serif;color:#1F497D'>{0}</span><BR/>";
                                string desformat = "<span style='font-family:Calibri,sans-serif;color:#1F497D'>{0}</span><BR/>";
                                DataTable DT;

                                // Without a task, strDocumentId is a comma-separated ID list that
                                // DBO.SPLIT matches against both files in CONTAINER and folders in
                                // FOLDERSTRUCTURE; with a task, TASKDOCUMENTS rows are left-joined
                                // to both tables, so a row may carry FOLDERDESC, FILEDESC or
                                // neither.
                                if (strTaskId == null)
                                {
                                    DT = objDBOPERATION.cmdDataTable("(SELECT FILEID AS FILEID,DBO.NAMEPATH(FILEID,'N') LOCATION,NULL AS FOLDERDESC,FILEDESC FROM" +
                                        " CONTAINER WHERE FILEID IN (SELECT * FROM  DBO.SPLIT('"+EscapeSql(strDocumentId)+"',','))) UNION ALL (SELECT FOLDERID AS FILEID,DBO.NAMEPATH(" +
                                        "FOLDERID,'N') LOCATION,FOLDERDESC,NULL AS FILEDESC FROM FOLDERSTRUCTURE WHERE FOLDERID IN (SELECT * FROM  DBO.SPLIT('" + EscapeSql(strDocumentId) + "',',')))");
                                }
                                else
                                {
                                    DT = objDBOPERATION.cmdDataTable("SELECT T.FILEID,DBO.NAMEPATH(T.FILEID,'N') LOCATION,F.FOLDERDESC,C.FILEDESC FROM TASKDOCUMENTS T LEFT OUTER JOIN CONTAINER C ON C.FILEID=T.FILEID" +
                                        " LEFT OUTER JOIN FOLDERSTRUCTURE F ON F.FOLDERID=T.FILEID WHERE T.TASKID='" + EscapeSql(strTaskId) + "'");
                                }

                                for (int j = 0; j <= DT.Rows.Count - 1; j++)
                                {
                                    // IDs starting with "FD" are handled as folders and use
                                    // FOLDERDESC; all others use FILEDESC.
                                    if (DT.Rows[j]["FILEID"].ToString().StartsWith("FD"))
                                    {
                                        // The description line is added only when the value is
                                        // neither DBNull nor empty; otherwise only the location
                                        // line is written.
                                        if (DT.Rows[j]["FOLDERDESC"] != DBNull.Value && DT.Rows[j]["FOLDERDESC"].ToString() != "")
                                        {
                                            FileList += Attachheader + string.Format(attachformat, HtmlText(DT.Rows[j]["LOCATION"]))+
                                                Description+string.Format(desformat,HtmlText(DT.Rows[j]["FOLDERDESC"]));
                                        }
                                        else
                                        {
                                            FileList +=Attachheader + string.Format(attachformat, HtmlText(DT.Rows[j]["LOCATION"]));
                                        }
                                    }
                                    else
                                    {
                                        if (DT.Rows[j]["FILEDESC"] != DBNull.Value && DT.Rows[j]["FILEDESC"].ToString() != "")
                                        {
                                            FileList += Attachheader + string.Format(attachformat, HtmlText(DT.Rows[j]["LOCATION"]))+Description + string.Format(desformat, HtmlText(DT.Rows[j]["FILEDESC"]));
                                        }
                                        else
                                        {
                                            FileList += Attachheader + string.Format(attachformat, HtmlText(DT.Rows[j]["LOCATION"]));
                                        }
                                    }

                                    // A rule is placed between entries but not after the last one,
                                    // so three rows produce two rules.
                                    if ((DT.Rows.Count - 1) != j)
                                    {
                                        FileList += "<hr align=Left width=100% size='1' style='height:0; border:0px solid silver;'>";
                                    }
                                }
                                
                                // The template placeholders get the subject {0}, sender name {1},
                                // task title {2}, current time in LongDateFormat {3} and the
                                // already-built markup list {4}; any literal braces in the stored
                                // template must be doubled, or string.Format throws and the method
                                // returns false.
                                EmailContent = string.Format(strTemplate, HtmlText(strsubject), HtmlText(CRNAME), HtmlText(strTask), DateTime.Now.ToString(Resources.Resource.LongDateFormat), FileList);

                                emailalertpara.Add("EMAILBODY");
                                emailalertparaValue.Add(EmailContent);


                                emailalertpara.Add("ATTACHFILEID");
                                // Task alerts never carry an attachment.
                                emailalertparaValue.Add(DBNull.Value);

                                // Queued once per included recipient that has an address.
                                objDBOPERATION.storeProcedureNonQuery("ADDEMAILALERTQUEUE", emailalertpara, emailalertparaValue);
                            }
                        }
                    }
                }
                // Returns true once the loop ends, even if no recipient was queued.
                return true;
            }
            catch (Exception )
            {
                // Any exception, including one partway through the recipient list, returns false;
                // the queue calls for earlier recipients have already been made by then.
                return false;
            }
            finally
            {
                // Null when the method returned before the connection was created.
                if (objDBOPERATION != null)
                {
                    objDBOPERATION.closeConnection();
                }
                emailalertpara = null;
                emailalertparaValue = null;
            }
        }

        /// <summary>
        /// Sets the status of the selected task and sends an alert for personal tasks
        /// </summary>
        public void SetStatus(string Status, string TaskID, string StrTaskType)
        {
            ArrayList prmName = null;
            ArrayList prmValue = null;
            // Opened before the try, so a failure to connect reaches the caller.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
            objsqlDB.OpenConnection();
            try
            {
                prmName = new ArrayList();
                prmValue = new ArrayList();

                prmName.Add("TASKTYPE");
                prmName.Add("TASKID");
                prmName.Add("STATUS");

                // "P" maps to "Personal", "TI" to "Task In", and any other code, null included, to
                // "Task Out".
                prmValue.Add(StrTaskType == "P" ? "Personal" : StrTaskType == "TI" ? "Task In" : "Task Out");
                prmValue.Add(TaskID);
                prmValue.Add(Status);
                objsqlDB.storeProcedureNonQuery("SETSTATUS", prmName, prmValue);

                // Only personal tasks trigger an e-mail when their status changes.
                if (StrTaskType=="P")
                {
                    string StrStatus = null;
                    // "C" is shown as pending, "D" as done and "F" as filed; any other code leaves
                    // StrStatus null, and SendTaskEmailAlert then throws on changedto.EndsWith,
                    // catches that exception and returns false.
                    switch (Status)
                    {
                        case "C":
                            StrStatus = Resources.Resource.clsTask_Pending;
                            break;
                        case "D":
                            StrStatus = Resources.Resource.clsTask_Status_Done;
                            break;
                        case "F":
                            StrStatus = Resources.Resource.clsTask_Status_Filed;
                            break;
                    }
                    // The only recipient is the current user; the task title is read on this
                    // still-open connection, and the bool result is ignored.
                    SendTaskEmailAlert(TaskID, clsAppSetting.ApplicationSetting.UserID,
                        objsqlDB.cmdExecuteScalar("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='" + EscapeSql(TaskID) + "'",false).ToString(),
                        TaskType.ChangeStatus, StrStatus);
                }
            }
            catch (Exception)
            {
            }
            // Runs after the catch, so the connection closes after a swallowed failure as well.
            objsqlDB.closeConnection();
        }

        /// <summary>
        /// Delete the selected tasks
        /// </summary>
        public void DeleteTask(bool Recurrence, string TaskID, string StrTaskType)
        {
            ArrayList prmName = null;
            ArrayList prmValue = null;
            // Opened before the try, so a failure to connect reaches the caller.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
            objsqlDB.OpenConnection();
            try
            {
                prmName = new ArrayList();
                prmValue = new ArrayList();

                prmName.Add("TASKTYPE");
                prmName.Add("TASKID");
                prmName.Add("RECURRENCE");

                // Same task type mapping as SetStatus: any code other than "P" or "TI" is sent as
                // "Task Out".
                prmValue.Add(StrTaskType == "P" ? "Personal" : StrTaskType == "TI" ? "Task In" : "Task Out");
                prmValue.Add(TaskID);

                // The bool is sent to the procedure as the string "T" or "F".
                if (Recurrence)
                {
                    prmValue.Add("T");
                }
                else
                {
                    prmValue.Add("F");
                }

                objsqlDB.storeProcedureNonQuery("DELETETASK", prmName, prmValue);
            }
            catch (Exception)
            {
            }
            objsqlDB.closeConnection();
        }

        /// <summary>
        /// Sets the priority of the selected tasks
        /// </summary>
        public void SetPriority(string priority, string TaskID, string StrTaskType)
        {
            ArrayList prmName = null;
            ArrayList prmValue = null;
            // Opened before the try, so a failure to connect reaches the caller.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
            objsqlDB.OpenConnection();
            try
            {
                prmName = new ArrayList();
                prmValue = new ArrayList();

                prmName.Add("TASKTYPE");
                prmName.Add("TASKID");
                prmName.Add("PRIORITY");

                prmValue.Add(StrTaskType == "P" ? "Personal" : StrTaskType == "TI" ? "Task In" : "Task Out");
                prmValue.Add(TaskID);
                prmValue.Add(priority);
                objsqlDB.storeProcedureNonQuery("SETPRIORITY", prmName, prmValue);
                // The opposite of SetStatus: here only non-personal tasks trigger an e-mail.
                if (StrTaskType != "P")
                {
                    // The recipient is the current user; "H" is shown as High and any other code
                    // as Normal in the subject.
                    SendTaskEmailAlert(TaskID, clsAppSetting.ApplicationSetting.UserID,
                        objsqlDB.cmdExecuteScalar("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='" + EscapeSql(TaskID) + "'",false).ToString(),
                        TaskType.ChangePriority, priority == "H" ? Resources.Resource.Priority_High : Resources.Resource.Priority_Normal);
                }
            }
            catch (Exception)
            {
            }
            objsqlDB.closeConnection();
        }

        /// <summary>
        /// Retrieves the tasks for the selected task category
        /// </summary>
        public DataTable FillTasks(string TaskType, bool Filed)
        {
            ArrayList prmName = null;
            ArrayList prmValue = null;
            // Opened before the try, so a failure to connect reaches the caller.
            clsSQLDBOperation objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
            objsqlDB.OpenConnection();

            DataTable DTOrg = null;
            DataTable DTNew = null;

            try
            {
                prmName = new ArrayList();
                prmValue = new ArrayList();

                prmName.Add("USERID");
                prmValue.Add(clsAppSetting.ApplicationSetting.UserID);
                // An unknown TaskType leaves DTOrg null, the Columns.Add below then throws inside
                // the try, and the method returns null.
                switch (TaskType)
                {
                    case "TaskIn":
                        DTOrg = objsqlDB.storeProcedureDataTable("FILL_IN_TASKS", prmName, prmValue);
                        DTOrg.TableName = "TaskIn";
                        break;
                    case "TaskOut":
                        DTOrg = objsqlDB.storeProcedureDataTable("FILL_OUT_TASKS", prmName, prmValue);
                        DTOrg.TableName = "TaskOut";
                        break;
                    case "Personal":
                        DTOrg = objsqlDB.storeProcedureDataTable("FILL_PERSONAL_TASKS", prmName, prmValue);
                        DTOrg.TableName = "Personal";
                        // Personal tasks come back without a USERNAME column, so an empty one is
                        // added and all three categories share that column.
                        DTOrg.Columns.Add(new DataColumn("USERNAME"));
                        break;
                }
                DataRow[] newrow = null;
                // The display columns are added before Clone so that DTNew gets them in its
                // schema.
                DTOrg.Columns.Add(new DataColumn("ATTACHMENTICON"));
                DTOrg.Columns.Add(new DataColumn("PRIORITYICON"));
                DTOrg.Columns.Add(new DataColumn("CSSCLASS"));
                // Clone copies only the schema; rows are added through ImportRow below.
                DTNew = DTOrg.Clone();

                if (Filed)
                {
                    // Filed shows only status "F"; otherwise rows whose STATUS differs from "F"
                    // are kept.
                    newrow = DTOrg.Select("STATUS = 'F'");
                }
                else
                {
                    newrow = DTOrg.Select("STATUS <> 'F'");
                }

                for (int i = 0; i < newrow.Length; i++)
                {
                    // A FILEID value of "T" gets the attachment icon, and anything else gets the
                    // blank image.
                    newrow[i]["ATTACHMENTICON"] = (newrow[i]["FILEID"].ToString()=="T"?"Attachment.png":"Blank.png");
                    newrow[i]["PRIORITYICON"] = (newrow[i]["PRIORITY"].ToString() == "H" ? "task_priority.png" : "Blank.png");
                    // Status "D" or "F" gives the TaskDone class; any other status gives an empty
                    // class.
                    newrow[i]["CSSCLASS"] = (newrow[i]["STATUS"].ToString()=="D" || newrow[i]["STATUS"].ToString()=="F"?"TaskDone":"");
                    if (TaskType =="TaskIn")
                    {
                        // For incoming tasks flagged "Y", " TaskNew" is appended, so a done new
                        // task gets "TaskDone TaskNew" and a pending one gets " TaskNew".
                        newrow[i]["CSSCLASS"] = newrow[i]["CSSCLASS"].ToString()+(newrow[i]["NEWTASKFLAG"].ToString()=="Y"?" TaskNew":"");
                    }
                    // The row's values, including the display columns just set on the DTOrg row,
                    // are copied into DTNew.
                    DTNew.ImportRow(newrow[i]);
                }
            }
            catch (Exception)
            {


            }
            finally
            {
                prmName = null;
                prmValue = null;
            }

            // Runs after the finally block, on both success and a swallowed failure.
            objsqlDB.closeConnection();
            // Null if an exception happened before the Clone call; otherwise it holds only the
            // rows that passed the filter.
            return DTNew;
        }

        /// <summary>
        /// Sends the quick email
        /// </summary>
        public bool SendQuickEmail(string EmailTo, string EmailFrom, string EmailBody, string EmailSubject, string EmailBcc,
                                   string EmailCC, string AttachmentIDs)
        {
            ArrayList emailalertpara = new ArrayList();
            ArrayList emailalertparaValue = new ArrayList();
            clsSQLDBOperation objsqlDB = null;

            try
            {
                // Created inside the try, so a failure to connect returns false instead of
                // throwing.
                objsqlDB = new clsSQLDBOperation(Common.GetConnStr());
                objsqlDB.OpenConnection();

                string StrCRFROMUSER = clsAppSetting.ApplicationSetting.UserID;
               
                    emailalertpara.Clear();
                    emailalertparaValue.Clear();

                    emailalertpara.Add("EMAILALERTID");
                    // A new GUID identifies the queued message.
                    emailalertparaValue.Add(System.Guid.NewGuid());

                    emailalertpara.Add("EMAILFROM");
                    // The sender address comes from clsAppSetting.ApplicationSetting.UserEmail.
                    emailalertparaValue.Add(clsAppSetting.ApplicationSetting.UserEmail);
                
                    emailalertpara.Add("EMAILTO");
                    emailalertparaValue.Add(EmailTo);

                    emailalertpara.Add("EMAILCC");
                    // Only an exact empty string becomes DBNull; a null CC is added as it is.
                    if (EmailCC !="")
                    {
                        emailalertparaValue.Add(EmailCC);
                    }else
                    {
                        emailalertparaValue.Add(DBNull.Value);
                    }
                
                    emailalertpara.Add("EMAILBCC");
                    // BCC follows the same rule: "" becomes DBNull, and any other value, null
                    // included, is passed through.
                    if (EmailBcc != "")
                    {
                        emailalertparaValue.Add(EmailBcc);
                    }
                    else
                    {
                        emailalertparaValue.Add(DBNull.Value);
                    }
                
                    emailalertpara.Add("EMAILSUBJECT");
                    emailalertparaValue.Add(EmailSubject);

                    emailalertpara.Add("EMAILBODY");
                    emailalertparaValue.Add(EmailBody);
                    emailalertpara.Add("ATTACHFILEID");
                    // AttachmentIDs is passed as given, even when empty, unlike CC and BCC.
                    emailalertparaValue.Add(AttachmentIDs);
                    

                    objsqlDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", emailalertpara, emailalertparaValue);
                
                // True means only that the single queue call returned without an exception; the
                // addresses are not checked here.
                return true;
            }
            catch (Exception )
            {
                return false;
            }
            finally
            {
                // Null when the constructor threw, so there is nothing to close.
                if (objsqlDB != null)
                {
                    objsqlDB.closeConnection();
                }
                emailalertpara = null;
                emailalertparaValue = null;
            }
        }
    }
}
