/*
 * Lists the user's tasks in a grid and switches between incoming, outgoing and personal tasks and
 * between current and filed ones. Page_Load binds the grid on first load. On postbacks it acts on
 * the event argument: "##"-separated commands delete a task or toggle its priority, status or
 * filed state through ClsDocumentTasks, and each branch then rebuilds the grid. FillGrid builds
 * the grid from the checked type button and the ViewState "Filed" flag and caches the rows in
 * Session["TASK"] for GrdMain_DataBinding. SetToolbar is called after every bind and selection
 * change, and sets each toolbar button's enabled state, text and icon from the selected row.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Drawing;
using DevExpress.Web;
using System.Threading;
using System.Globalization;
using EvlaVia.Classes;
using DBOperation;

namespace EvlaVia
{
    public partial class TaskMain : System.Web.UI.Page
    {
        #region Page Events
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Check user is log in or nor
                Common.CheckUserLoginMain();

                if (!IsPostBack)
                {
                    // hd=T hides the open/close menu and the Home toolbar item for this page.
                    if (Request["hd"] == "T")
                    {
                        tbOpenClose.ClientVisible = false;
                        ToolbarMain.Items.FindByName("TIHome").ClientVisible = false;
                    }

                    // Every first load starts on current (not filed) incoming tasks.
                    this.ViewState["Filed"] = false;
                    btnTaskIn.Checked = true;
                    FillGrid();

                }
                else
                {
                    // The argument is tested with Contains in this order, and the first match
                    // wins.
                    if (Request[postEventArgumentID].Contains("ShowTasks"))
                    {
                        FillGrid();
                        UPMain.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("LOADTASK##"))
                    {
                        // Loading a task always returns the list to current tasks before
                        // rebinding.
                        if (Convert.ToBoolean(ViewState["Filed"]) == true)
                        {
                            ViewState["Filed"] = false;
                        }
                        FillGrid();
                        UPMain.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("DeleteTask"))
                    {
                        // Fields after the command word are passed by position; for example
                        // "DeleteTask##X##Y" gives str_arr[1] = X and str_arr[2] = Y.
                        string[] str_arr = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None);
                        ClsDocumentTasks objTask = new ClsDocumentTasks();
                        objTask.DeleteTask(false, str_arr[1], str_arr[2]);
                        FillGrid();
                        UPMain.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("TaskPriority"))
                    {
                        DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(EvlaVia.Common.GetConnStr());
                        objDB.OpenConnection();

                        string[] str_arr = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None);
                        ClsDocumentTasks objTask = new ClsDocumentTasks();
                        // The third field is the current priority: "H" becomes "N", and any other
                        // value becomes "H". The fourth field is passed along as the task kind.
                        objTask.SetPriority(str_arr[2] == "H" ? "N" : "H", str_arr[1], str_arr[3]);

                        string SentToUserId = "N";
                        string Userid = null;
                        string CompID = null;

                        // For kind "TI" the user looked up is the routing row's OWNERID; for any
                        // other kind it is USERID.
                        if (str_arr[3] == "TI")
                            Userid = objDB.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" + str_arr[1].Replace("'", "''") + "'", false).ToString();
                        else
                            Userid = objDB.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" + str_arr[1].Replace("'", "''") + "'", false).ToString();

                        // Only kind "TO" records a system event and sends a notification. The
                        // value passed as SentToUserId is the new priority letter, and CompID
                        // stays null.
                        if (str_arr[3] == "TO")
                        {
                            if (str_arr[2] == "H")
                            {
                                SentToUserId = "N";
                                objTask.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, str_arr[1], "", "", SentToUserId, "", "D", "", "", "");
                                objTask.CreateNotification(str_arr[1], Userid, CompID, string.Format(Resources.Resource.TaskEvent_Priority_High2Normal1, clsAppSetting.ApplicationSetting.UserFullName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                            }
                            else if (str_arr[2] == "N")
                            {
                                SentToUserId = "H";
                                objTask.AddSystemTaskEvent(SystemTaskEvent.ChangePriority, str_arr[1], "", "", SentToUserId, "", "D", "", "", "");
                                objTask.CreateNotification(str_arr[1], Userid, CompID, string.Format(Resources.Resource.TaskEvent_Priority_Normal2High1, clsAppSetting.ApplicationSetting.UserFullName), JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT);
                            }

                        }
                        objDB.closeConnection();
                        FillGrid();
                        UPMain.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("TaskStatus"))
                    {
                        string[] str_arr = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None);
                        ClsDocumentTasks objTask = new ClsDocumentTasks();
                        // Toggles between the two codes: a current "C" becomes "D", and anything
                        // else becomes "C".
                        objTask.SetStatus(str_arr[2] == "C" ? "D" : "C", str_arr[1], str_arr[3]);
                        FillGrid();
                        UPMain.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("FileTask"))
                    {
                        string[] str_arr = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None);
                        ClsDocumentTasks objTask = new ClsDocumentTasks();
                        // A filed task ("F") goes back to "C", and any other status becomes "F".
                        objTask.SetStatus(str_arr[2] == "F" ? "C" : "F", str_arr[1], str_arr[3]);
                        FillGrid();
                        UPMain.Update();
                    }

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, including failed ones, so the client's process window is
                // always hidden.
                ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "alert", "HideProcessWindow();", true);
            }

        }
        protected override void InitializeCulture()
        {
            // Both the formatting culture and the UI culture come from the LNCulture setting, with
            // user overrides turned off. Setting them here, before controls are built, makes
            // resource strings and formats follow it.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Returns "" when no type button is checked; CustomizeGridView then changes no columns,
        /// and FillTasks receives "".
        /// </summary>
        private string GetTaskType()
        {
            try
            {
                if (btnTaskIn.Checked)
                {
                    return "TaskIn";
                }
                else if (btnTaskOut.Checked)
                {
                    return "TaskOut";
                }
                else if (btnPersonal.Checked)
                {
                    return "Personal";
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        private string GetTaskTypeName()
        {
            try
            {
                if (btnTaskIn.Checked)
                {
                    return Resources.Resource.clsTask_Type_In;
                }
                else if (btnTaskOut.Checked)
                {
                    return Resources.Resource.clsTask_Type_Out;
                }
                else if (btnPersonal.Checked)
                {
                    return Resources.Resource.clsTask_Type_Personal;
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        private void CustomizeGridView()
        {
            try
            {
                switch (GetTaskType())
                {
                    case "Personal":
                        // Personal tasks have no other party, so both columns are hidden; the two
                        // other types show them and only change the caption.
                        GrdMain.Columns["ColAssignedByTo"].Visible = false;
                        GrdMain.Columns["ColUserNote"].Visible = false;
                        break;
                    case "TaskIn":
                        GrdMain.Columns["ColAssignedByTo"].Visible = true;
                        GrdMain.Columns["ColAssignedByTo"].Caption = Resources.Resource.clsTask_Cap_AssBy;
                        GrdMain.Columns["ColUserNote"].Visible = true;
                        break;
                    case "TaskOut":
                        GrdMain.Columns["ColAssignedByTo"].Visible = true;
                        GrdMain.Columns["ColAssignedByTo"].Caption = Resources.Resource.clsTask_Cap_AssTo;
                        GrdMain.Columns["ColUserNote"].Visible = true;
                        break;
                }
            }
            catch (Exception)
            {
            }
        }

        #endregion
        #region Grid

        protected void FillGrid()
        {
            // Columns are set up before binding so they match the task type that is about to load.
            CustomizeGridView();
            GrdMain.ControlStyle.BackColor = Color.White;
            GrdMain.DataSource = new ClsDocumentTasks().FillTasks(GetTaskType(), Convert.ToBoolean(ViewState["Filed"]));
            // Cached for GrdMain_DataBinding, which rebinds from this copy on later grid requests.
            Session["TASK"] = GrdMain.DataSource;
            GrdMain.DataBind();

            if(GrdMain.VisibleRowCount > 0)
            {
                // The first row is selected but not focused, so SetToolbar below sees one selected
                // row and enables the row buttons.
                GrdMain.Selection.UnselectAll();
                GrdMain.Selection.SelectRow(0);
                GrdMain.FocusedRowIndex = -1;
            }
            // The switch button names the view it leads to: in current tasks it reads "Filed
            // Tasks", and in filed tasks it reads "Current Tasks".
            BtnSwitch.Text = !Convert.ToBoolean(ViewState["Filed"]) ? Resources.Resource.clsTask_FiledTasks : Resources.Resource.clsTask_CurrentTasks;
            LblTaskList.Text = string.Format("{0}: {1}", GetTaskTypeName(), Convert.ToBoolean(ViewState["Filed"]) ? Resources.Resource.clsTask_FiledTasks : Resources.Resource.clsTask_CurrentTasks);

            UPMain.Update();

            SetToolbar();

            // Copies the flag into the client variable Filed as true or false.
            ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", "Filed = " + (Convert.ToBoolean(ViewState["Filed"]) ? "true" : "false") + ";", true);
        }
        protected void BtnSwitch_Click(object sender, EventArgs e)
        {
            // Flips between the current and filed views and rebinds.
            ViewState["Filed"] = !Convert.ToBoolean(ViewState["Filed"]);
            FillGrid();
        }
        /// <summary>
        /// Configure Tool bar buttons according to the selection
        /// </summary>
        protected void SetToolbar()
        {
            string TaskType = GetTaskType();
            // New is turned off only for incoming tasks. Edit needs only a selection, while
            // Delete, Priority and File also need a type other than incoming.
            ToolbarMain.Items.FindByName("TINew").Enabled = TaskType != "TaskIn";
            ToolbarMain.Items.FindByName("TIEdit").Enabled = GrdMain.Selection.Count > 0;
            ToolbarMain.Items.FindByName("TIDelete").Enabled = GrdMain.Selection.Count > 0 && TaskType != "TaskIn";
            // Toolbar buttons for priority, task status and file task
            DevExpress.Web.MenuItem TIPriority;
            DevExpress.Web.MenuItem TITaskStatus;
            DevExpress.Web.MenuItem TIFileTask;
            TIPriority = ToolbarMain.Items.FindByName("TIPriority");
            TITaskStatus = ToolbarMain.Items.FindByName("TIStatus");
            TIFileTask = ToolbarMain.Items.FindByName("TIFileTask");

            TIPriority.Enabled = GrdMain.Selection.Count > 0 && TaskType != "TaskIn";
            // Status can change only in the current view, whatever the task type.
            TITaskStatus.Enabled = GrdMain.Selection.Count > 0 && !Convert.ToBoolean(ViewState["Filed"]);
            TIFileTask.Enabled = GrdMain.Selection.Count > 0 && TaskType != "TaskIn";

            // With several fields the grid returns an object array per row; it is joined with "|"
            // and split again to get strings, so "12","H","C" becomes arr = {12, H, C}.
            List<object> items = GrdMain.GetSelectedFieldValues("TASKID;PRIORITY;STATUS");
            if (items.Count > 0)
            {
                string[] arr = string.Join("|", (object[])items[0]).Split(new string[] { "|" }, StringSplitOptions.None);
                string Priority = arr[1];
                string Status = arr[2];

                // The button offers the opposite of the row's priority: a high ("H") task shows
                // the normal-priority text and icon.
                TIPriority.Text = Priority == "H" ? Resources.Resource.clsTask_NormalPrority : Resources.Resource.clsTask_HighPrority;
                TIPriority.ToolTip = Priority == "H" ? Resources.Resource.clsTask_NormalPrority_Hint : Resources.Resource.clsTask_HighPrority_Hint;
                TIPriority.Image.Url = string.Format("images/task/{0}.png", Priority == "H" ? "NormalTask" : "task_priority");

                // A task whose status is "C" shows the done text and icon; any other status shows
                // the pending ones.
                TITaskStatus.ToolTip = Status == "C" ? Resources.Resource.clsTask_Completed_Hint : Resources.Resource.clsTask_Pending_Hint;
                TITaskStatus.Text = Status == "C" ? Resources.Resource.clsTask_Status_Done : Resources.Resource.clsTask_Pending;
                TITaskStatus.Image.Url = string.Format("images/task/{0}.png", Status == "C" ? "task_done" : "UndoneTask");

                // The text repeats the tooltip: unfile for an "F" task, and file for any other.
                TIFileTask.ToolTip = Status == "F" ? Resources.Resource.clsTask_Status_UnFile : Resources.Resource.clsTask_Status_File;
                TIFileTask.Text = TIFileTask.ToolTip;
                TIFileTask.Image.Url = string.Format("images/task/{0}.png", Status == "F" ? "unFileTask" : "FileTask");
            }
            UPToolbar.Update();
        }
        protected void GrdMain_SelectionChanged(object sender, EventArgs e)
        {
            SetToolbar();
        }

        protected void GrdMain_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.DataColumn.FieldName == "TASKTITLE")
            {

                // The full title is also placed in the cell's title attribute, so the browser
                // shows it on hover.
                e.Cell.Attributes.Add("title", e.GetValue("TASKTITLE").ToString());
            }
            else if (e.DataColumn.FieldName == "STATUS")
            {
                // the status's name (as ClsDocumentTasks.SetStatus names it); its code stays on the cell for the toolbar
                e.Cell.Attributes.Add("data-status", Convert.ToString(e.CellValue));
                // The raw code stays in data-status, while the text maps "C" to pending, "D" to
                // done and any other code to filed.
                e.Cell.Text = Convert.ToString(e.CellValue) == "C" ? Resources.Resource.clsTask_Pending : Convert.ToString(e.CellValue) == "D" ? Resources.Resource.clsTask_Status_Done : Resources.Resource.clsTask_Status_Filed;
            }
        }
        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView gv = (ASPxGridView)sender;
            // Before the first FillGrid the key is empty and the grid keeps its current source.
            if (Session["TASK"] != null)
            {
                GrdMain.DataSource = Session["TASK"];
            }
        }
        protected void UPToolbar_Unload(object sender, EventArgs e)
        {
            // Both update panels hand themselves and the page to the same common helper when they
            // unload.
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPMain_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        #endregion
    }
}
