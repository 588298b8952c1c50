/*
 * Shows the notes for one task and lets the user add a note. Page_Load reads the task ID (TID) and
 * user type (UType) from the request into fields on every request and rebinds the grid.
 * BtnSave_Click then uses those fields. It stores the note, looks up the task's title, owner and
 * assigned user in TASKROUTING, and notifies the other party. It then refreshes the grid, sends an
 * email alert to both owner and assigned user, and calls UpdateNotes on the parent window.
 */
using System;
using System.Web.UI;
using DBOperation;
using System.Collections;

namespace EvlaVia
{
    public partial class TaskNotes : System.Web.UI.Page
    {
        #region Common Methods

        /// <summary>
        /// These are reset on each request and refilled in Page_Load, which runs before
        /// BtnSave_Click on a postback.
        /// </summary>
        private string TaskID = "";
        private string UserType = "";

        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                TaskID = Request["TID"].Trim();
                UserType = Request["UType"].Trim();

                // The grid is rebound on every request, postbacks included, not only on first
                // load.
                FillTaskNotes(TaskID);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Fill Grid

        protected void BtnSave_Click(object sender, EventArgs e)
        {
            // One connection serves the insert and all the lookups below; it is closed at the end,
            // after the catch, which handles any exception itself.
            clsSQLDBOperation OpClass = new clsSQLDBOperation(Common.GetConnStr());
            OpClass.OpenConnection();
            try
            {
                ArrayList TaskParam = new ArrayList();
                ArrayList TaskValue = new ArrayList();

                // The four names are matched by position to the four values added below.
                TaskParam.Add("TASKID");
                TaskParam.Add("NOTE");
                TaskParam.Add("USERTYPE");
                TaskParam.Add("USERID");
                TaskValue.Add(TaskID);
                TaskValue.Add(TxtNewNotes.Text.Trim());
                TaskValue.Add(UserType);
                TaskValue.Add(clsAppSetting.ApplicationSetting.UserID);

                OpClass.storeProcedureNonQuery("ADDTASKNOTE", TaskParam, TaskValue);

                // Doubles single quotes before the ID is placed inside SQL string literals, e.g.
                // A'B becomes A''B; null becomes an empty string.
                string SafeTaskID = (TaskID ?? "").Replace("'", "''");
                string strNotifications = null;
                string TaskTitle = OpClass.cmdExecuteScalar("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID='" + SafeTaskID + "'", false).ToString();
                // Type "M" notifies the task owner with NEWNOTEOUT; any other type notifies the
                // assigned user with NEWNOTEIN.
                if (UserType == "M")
                {
                    strNotifications = OpClass.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + SafeTaskID + "'", false).ToString();    //Add notification to Task Owner
                    ClsDocumentTasks clsDocumentTasks = new ClsDocumentTasks();
                    clsDocumentTasks.CreateNotification(TaskID, strNotifications, TaskTitle, "", JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEOUT);
                }
                else
                {
                    strNotifications = OpClass.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SafeTaskID + "'", false).ToString();    //Add notification to Assigned User
                    ClsDocumentTasks clsDocumentTasks = new ClsDocumentTasks();
                    clsDocumentTasks.CreateNotification(TaskID, strNotifications, TaskTitle, "", JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEIN);
                }
                // Rebinds so the new note shows, then clears the input box.
                FillTaskNotes(TaskID);
                TxtNewNotes.Text = "";



                ClsDocumentTasks clsTasks = new ClsDocumentTasks();
                // Recipients are the owner ID and the assigned user ID joined by a comma, e.g.
                // "7,12"; both are queried again here.
                clsTasks.SendTaskEmailAlert(TaskID, OpClass.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + SafeTaskID + "'", false).ToString() + "," + OpClass.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + SafeTaskID + "'", false).ToString(), TaskTitle, TaskType.AddNotes, "", "");

                // Runs only when every step above succeeded, since any exception jumps to the
                // catch first.
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", "parent.UpdateNotes();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            OpClass.closeConnection();
        }

        /// <summary>
        /// The parameter hides the TaskID field of the same name; the grid gets a white background
        /// and is bound to the rows from FillNotesEvents.
        /// </summary>
        private void FillTaskNotes(string TaskID)
        {
            try
            {
                GrdNotes.ControlStyle.BackColor = System.Drawing.Color.White;
                ClsDocumentTasks clsDocTasks = new ClsDocumentTasks();
                GrdNotes.DataSource = clsDocTasks.FillNotesEvents(TaskID);
                GrdNotes.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion
    }
}
