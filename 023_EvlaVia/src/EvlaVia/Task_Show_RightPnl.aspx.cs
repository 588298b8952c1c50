/*
 * Shows the tasks attached to one file or folder in a grid and lets the user delete a task, switch
 * its priority or toggle its status. Every path ends in ShowDocumentTasksPanel, which stores the
 * ID in the hidden field PnlTasks_TxtFFIDs, rebinds the grid with derived ICON and TASKTYPE
 * columns, selects the first row and calls SetupTaskPanelButtons to set the buttons for that row.
 * The button handlers read the selected row as five strings, act through ClsDocumentTasks, then
 * reload from the stored ID. The ID comes from the FID query value on the first load, or from a
 * client callback parameter.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using System.Data;
using System.Configuration;
using System.Globalization;
using System.Threading;
using DBOperation;
using Resources;

namespace EvlaVia
{
    public partial class Task_Show_RightPnl : System.Web.UI.Page
    {
        /// <summary>
        /// Both the formatting culture and the UI culture come from the LNCulture app setting, so
        /// Resource strings and number or date formats follow it; passing false ignores any user
        /// overrides of that culture's settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin();
                if (!IsPostBack)
                {
                    // Runs only on the first request; postbacks keep the grid's state. A missing
                    // FID makes Trim throw, and the catch hands that to Common.Error_Display.
                    ShowDocumentTasksPanel(Request["FID"].Trim());
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        protected void callbackTask_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            try
            {
                // The callback parameter is used as the file or folder ID as it stands, without
                // the trimming applied to FID.
                ShowDocumentTasksPanel(e.Parameter);
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
        #region "Grid Events"

        /// <summary>
        /// Event Fired when any of the selection criteria is changed. In Grid it is the selection of a particular row
        /// Just update the conteol Of the Panel
        /// </summary>
        protected void GrdDocumentTasks_SelectionChanged(object sender, EventArgs e)
        {
            // The selected row changed, so the buttons are enabled and labelled again for the new
            // row.
            SetupTaskPanelButtons();
        }
        #endregion
        protected void PnlTasks_BtnDeleteTask_Click(object sender, ImageClickEventArgs e)
        {

            // With several semicolon-separated names, GetSelectedFieldValues gives one object
            // array per selected row, and [0] takes the first. Joining with "|" and splitting
            // again turns the values into strings, e.g. {42,"H","C","u1","TO"} becomes
            // ["42","H","C","u1","TO"]: 0 TASKID, 1 PRIORITY, 2 STATUS, 3 OWNERID, 4 TASKTYPE.
            // TASKTYPE is not a stored field; ShowDocumentTasksPanel adds it. A value containing
            // "|" would shift the later indexes.
            string[] strTaskData = string.Join("|", (object[])((List<object>)GrdDocumentTasks.GetSelectedFieldValues("TASKID;PRIORITY;STATUS;OWNERID;TASKTYPE"))[0]).Split(new string[] { "|" }, StringSplitOptions.None);
            new ClsDocumentTasks().DeleteTask(false, strTaskData[0], strTaskData[4]);
            // Reloads from the ID kept in the hidden field, so the grid and buttons show the
            // result of the delete.
            ShowDocumentTasksPanel(PnlTasks_TxtFFIDs.Get("FFID").ToString());
        }
       
        /// <summary>
        /// The new priority is the button's CommandArgument, which SetupTaskPanelButtons set to the
        /// opposite of the current one. strTaskData is read before the change, so strTaskData[1]
        /// still holds the old priority.
        /// </summary>
        protected void PnlTasks_BtnPriority_Command(object sender, CommandEventArgs e)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            string[] strTaskData = string.Join("|", (object[])((List<object>)GrdDocumentTasks.GetSelectedFieldValues("TASKID;PRIORITY;STATUS;OWNERID;TASKTYPE"))[0]).Split(new string[] { "|" }, StringSplitOptions.None);
            //Update the priority.
            ClsDocumentTasks objTasks = new ClsDocumentTasks();
            objTasks.SetPriority(PnlTasks_BtnPriority.CommandArgument, strTaskData[0], strTaskData[4]);
            //Insert the log.
            string strEvent = "N";
            string strAssigneeEmail = null;
            string strAssigneesEmail = null;
            // For a TI task the recipient is read from TASKROUTING.OWNERID; for any other type it
            // is read from USERID.
            if (strTaskData[4] == "TI")
            {
                strAssigneeEmail = objDB.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + strTaskData[0].Replace("'", "''") + "'").ToString();

            }
            else
            {
                strAssigneeEmail = objDB.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + strTaskData[0].Replace("'", "''") + "'").ToString();

            }
            // An event and a notification are written only for TO tasks; for TI and P tasks only
            // the priority changes.
            if (strTaskData[4] == "TO")
            {
                // An old priority of "H" means the task is now normal, so strEvent records "N" and
                // the High-to-Normal text is formatted with the current user's full name. An old
                // "N" gives the opposite. strAssigneesEmail stays null in both cases.
                if (strTaskData[1] == "H")
                {
                    strEvent = "N";
                    objTasks.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, strTaskData[0], "", "", strEvent, "", "D");
                    objTasks.CreateNotification(strTaskData[0], strAssigneeEmail, strAssigneesEmail, String.Format(Resource.TaskEvent_Priority_High2Normal1, clsAppSetting.ApplicationSetting.UserFullName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                }
                else if (strTaskData[1] == "N")
                {
                    strEvent = "H";
                    objTasks.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, strTaskData[0], "", "", strEvent, "", "D");
                    objTasks.CreateNotification(strTaskData[0], strAssigneeEmail, strAssigneesEmail, String.Format(Resource.TaskEvent_Priority_Normal2High1, clsAppSetting.ApplicationSetting.UserFullName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);

                }
            }
            objDB.closeConnection();
            ShowDocumentTasksPanel(PnlTasks_TxtFFIDs.Get("FFID").ToString());
        }
        /// <summary>
        /// CommandArgument is "D" when the old STATUS is "C" and "C" otherwise (see
        /// SetupTaskPanelButtons). Because strTaskData holds the old status, an old "C" logs
        /// MarkDone and any other value logs MarkUndone.
        /// </summary>
        protected void PnlTasks_BtnMark_Command(object sender, CommandEventArgs e)
        {

            string[] strTaskData = string.Join("|", (object[])((List<object>)GrdDocumentTasks.GetSelectedFieldValues("TASKID;PRIORITY;STATUS;OWNERID;TASKTYPE"))[0]).Split(new string[] { "|" }, StringSplitOptions.None);
            ClsDocumentTasks objTasks = new ClsDocumentTasks();
            objTasks.SetStatus(PnlTasks_BtnMark.CommandArgument, strTaskData[0], strTaskData[4]);

            if (strTaskData[2] == "C")
            {
                objTasks.AddSystemTaskEvent(SystemTaskEvent.MarkDone, strTaskData[0], "", "", "", "", "D");
            }
            else
            {
                objTasks.AddSystemTaskEvent(SystemTaskEvent.MarkUndone, strTaskData[0], "", "", "", "", "D");
            }
            ShowDocumentTasksPanel(PnlTasks_TxtFFIDs.Get("FFID").ToString());
        }
        #region "User Defined methods"

        /// <summary>
        /// Requires the grid to be bound. With no selection, every action button is disabled.
        /// Otherwise each image, tooltip and CommandArgument describes the action a click would
        /// take rather than the current state: for PRIORITY "H" the button shows NormalTask and
        /// sends "N".
        /// </summary>
        private void SetupTaskPanelButtons()
        {

            if (GrdDocumentTasks.Selection.Count > 0)
            {
                string[] strTaskData = string.Join("|", (object[])((List<object>)GrdDocumentTasks.GetSelectedFieldValues("TASKID;PRIORITY;STATUS;OWNERID;TASKTYPE"))[0]).Split(new string[] { "|" }, StringSplitOptions.None);
                PnlTasks_BtnEditTask.Enabled = true;
                // Delete is offered only when the task's OWNERID equals the signed-in user's ID.
                if (strTaskData[3] == clsAppSetting.ApplicationSetting.UserID)
                {
                    PnlTasks_BtnDeleteTask.Enabled = true;
                }
                else
                {
                    PnlTasks_BtnDeleteTask.Enabled = false;
                }

                // Changing priority is allowed only while STATUS is "C".
                PnlTasks_BtnPriority.Enabled = strTaskData[2] == "C" ? true : false;
                PnlTasks_BtnMark.Enabled = true;
                PnlTasks_BtnMark.CommandArgument = strTaskData[2] == "C" ? "D" : "C";
                PnlTasks_BtnPriority.ImageUrl = "images/Task/" + (strTaskData[1] == "H" ? "NormalTask" : "Task_priority") + ".png";
                PnlTasks_BtnPriority.ToolTip = strTaskData[1] == "H" ? Resource.clsTask_NormalPrority_Hint : Resource.clsTask_HighPrority_Hint;
                PnlTasks_BtnPriority.CommandArgument = strTaskData[1] == "H" ? "N" : "H";
                PnlTasks_BtnMark.ImageUrl = "images/Task/" + (strTaskData[2] == "C" ? "task_done" : "UndoneTask") + ".png";
                PnlTasks_BtnMark.ToolTip = strTaskData[2] == "C" ? Resource.clsTask_Completed_Hint : Resource.clsTask_Pending_Hint;
            }
            else
            {
                PnlTasks_BtnEditTask.Enabled = false;
                PnlTasks_BtnDeleteTask.Enabled = false;
                PnlTasks_BtnPriority.Enabled = false;
                PnlTasks_BtnMark.Enabled = false;
            }
            UPTasks.Update();
        }

        /// <summary>
        /// Does nothing at all, not even storing the ID, while PnlTasks is hidden. The two derived
        /// columns are added after the load; DataColumnCollection.Add throws if the returned table
        /// already has a column with that name.
        /// </summary>
        private void ShowDocumentTasksPanel(string FileFolderID)
        {
            if (PnlTasks.Visible)
            {
                PnlTasks_TxtFFIDs.Set("FFID", FileFolderID);
                //Fill grid.
                DataTable objDT = new ClsDocumentTasks().GetDocumentTasks(FileFolderID);
                objDT.Columns.Add("ICON");
                objDT.Columns.Add("TASKTYPE");
                if (objDT.Rows.Count > 0)
                {
                    //Setup icons
                    string strIcon = "";
                    for (int i = 0; i < objDT.Rows.Count; i++)
                    {
						string strOwnerID = objDT.Rows[i]["OWNERID"].ToString();
						string strAssignedByUserName = objDT.Rows[i]["USERNAME"].ToString().ToLower();
						// Classification per row: OWNERID is the user and the assigned-by USERNAME
						// differs, ignoring case, gives TO. OWNERID is someone else gives TI.
						// Anything left, which is the user's own task, gives P. For example, owner
						// = current user with USERNAME "Bob" against user name "bob" gives P.
						// Priority "H" selects the priority variant of each icon.
						if (strOwnerID == clsAppSetting.ApplicationSetting.UserID && strAssignedByUserName != clsAppSetting.ApplicationSetting.UserName.ToLower()) // Is a task out
						{
							strIcon = objDT.Rows[i]["PRIORITY"].ToString() == "H" ? "task_out_priority" : "task_out";
							objDT.Rows[i]["TASKTYPE"] = "TO";
						}
						else if (strOwnerID != clsAppSetting.ApplicationSetting.UserID)
						{
							strIcon = objDT.Rows[i]["PRIORITY"].ToString() == "H" ? "task_in_priority" : "task_in";
							objDT.Rows[i]["TASKTYPE"] = "TI";
						}
						else if (strOwnerID == clsAppSetting.ApplicationSetting.UserID)
						{
							strIcon = objDT.Rows[i]["PRIORITY"].ToString() == "H" ? "Personal_Priority_Task" : "Personal_Task";
							objDT.Rows[i]["TASKTYPE"] = "P";
						}
                        objDT.Rows[i]["ICON"] = string.Format("images\\Task\\{0}.png", strIcon);
                        // Titles are wrapped as HTML: STATUS "D" first adds the TaskDone span,
                        // then NEWTASKFLAG "Y" wraps that result in TaskNew, so both spans can
                        // nest.
                        objDT.Rows[i]["TASKTITLE"] = objDT.Rows[i]["STATUS"].ToString() == "D" ? string.Format("<span class=\"TaskDone\">{0}</span>", objDT.Rows[i]["TASKTITLE"]) : objDT.Rows[i]["TASKTITLE"].ToString();
                        objDT.Rows[i]["TASKTITLE"] = objDT.Rows[i]["NEWTASKFLAG"].ToString() == "Y" ? string.Format("<span class=\"TaskNew\">{0}</span>", objDT.Rows[i]["TASKTITLE"]) : objDT.Rows[i]["TASKTITLE"].ToString();
                    }
                    GrdDocumentTasks.Visible = true;
                    GrdDocumentTasks.DataSource = objDT;
                    GrdDocumentTasks.DataBind();
                    // Selects the first row, so SetupTaskPanelButtons below finds a selection
                    // whenever rows exist.
                    GrdDocumentTasks.Selection.SetSelection(0, true);
                }
                else
                {
                    GrdDocumentTasks.DataSource = objDT;
                    GrdDocumentTasks.DataBind();
                    GrdDocumentTasks.Selection.UnselectAll();
                }
                // Buttons are reset to disabled and then re-enabled by SetupTaskPanelButtons for
                // the current selection; only New is always enabled.
                PnlTasks_BtnDeleteTask.Enabled = false;
                PnlTasks_BtnEditTask.Enabled = false;
                PnlTasks_BtnMark.Enabled = false;
                PnlTasks_BtnPriority.Enabled = false;
                PnlTasks_BtnNewTask.Enabled = true;
                SetupTaskPanelButtons();
                UPTasks.Update();
            }
        }
        #endregion


    }
}
