/*
 * Lets the current user choose which users are members, moving them between an available list
 * (LstUsers) and a member list (LstSelectedUsers), then saving that choice. On the first request
 * both lists are loaded by stored procedures into the shared DSTask, and current members are
 * removed from the available list. Later postbacks only move ListItem objects between the two list
 * boxes, so the lists' contents carry over from the previous request rather than being reloaded.
 * BtnOK_Click sends the member IDs as one comma-separated value to ADDTASKMEMBER and then calls
 * UpdateMembers on the parent window.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;
using System.Data;
using DBOperation;

namespace EvlaVia
{
    public partial class TaskMembers : System.Web.UI.Page
    {
        #region Properties

        /// <summary>
        /// Both fill methods load into this one DataSet under different table names ("ALL USERS"
        /// and "MEMBER USERS"), and each binds only its own table.
        /// </summary>
        private DataSet DSTask = new System.Data.DataSet();

        #endregion

        #region Common Methods

        /// <summary>
        /// Runs before the controls are built, so the culture named by the LNCulture app setting
        /// applies to all formatting on the page; passing false ignores the machine user's
        /// overrides of that culture.
        /// </summary>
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
                // Called on every request, postbacks included, before any list is loaded.
                Common.CheckUserLogin(false);

                // Loading only on the first request matters: reloading on a postback would undo
                // the user's Add/Remove moves before the button handlers run.
                if (!IsPostBack)
                {
                    FillAllUsers();
                    FillTaskUsers();

                    // Matches by value (USERID) so each user appears in only one list; for
                    // example, all users 1, 2, 3 with member 2 leaves 1 and 3 available. A member
                    // missing from the all-users list gives null and is skipped.
                    for (int i = 0; i < LstSelectedUsers.Items.Count; i++)
                    {
                        ListItem item = LstUsers.Items.FindByValue(LstSelectedUsers.Items[i].Value);
                        if (item != null)
                        {
                            LstUsers.Items.Remove(item);
                        }
                    }

                    LstUsers.Focus();
                    // Selects the first available user, or nothing (-1) when the list is empty.
                    LstUsers.SelectedIndex = LstUsers.Items.Count > 0 ? 0 : -1;
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        private void FillAllUsers()
        {
            try
            {
                // Parameter names and values are parallel lists paired by position.
                ArrayList UsrParam = new ArrayList();
                ArrayList UsrValue = new ArrayList();

                UsrParam.Add("OWNERID");
                UsrValue.Add(clsAppSetting.ApplicationSetting.UserID);

                clsSQLDBOperation OpClass = new clsSQLDBOperation(Common.GetConnStr());
                OpClass.OpenConnection();
                try
                {
                    // The "ALL USERS" table name given here is the one bound below.
                    OpClass.storeProcedureDataset("GETALLUSERS", ref DSTask, UsrParam, UsrValue, "ALL USERS", null);
                }
                finally
                {
                    // Closing in finally means the connection is released even if the procedure
                    // throws; the exception then reaches the outer catch.
                    OpClass.closeConnection();
                }
                LstUsers.DataTextField = "USERNAME";
                LstUsers.DataValueField = "USERID";
                LstUsers.DataSource = DSTask.Tables["ALL USERS"];
                LstUsers.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        private void FillTaskUsers()
        {
            try
            {
                ArrayList TaskParam = new ArrayList();
                ArrayList TaskValue = new ArrayList();

                // The current user's ID is passed as USERID.
                TaskParam.Add("USERID");
                TaskValue.Add(clsAppSetting.ApplicationSetting.UserID);

                clsSQLDBOperation OpClass = new clsSQLDBOperation(Common.GetConnStr());
                OpClass.OpenConnection();
                try
                {
                    OpClass.storeProcedureDataset("GETTASKMEMBER", ref DSTask, TaskParam, TaskValue, "MEMBER USERS", null);
                }
                finally
                {
                    OpClass.closeConnection();
                }
                LstSelectedUsers.DataTextField = "MEMBERNAME";
                LstSelectedUsers.DataValueField = "USERID";
                LstSelectedUsers.DataSource = DSTask.Tables["MEMBER USERS"];
                LstSelectedUsers.DataBind();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void BtnAddUser_Click(object sender, EventArgs e)
        {
            try
            {

                if (LstUsers.SelectedItem != null)
                {
                    // Moves the selected ListItem object itself, so its text and value travel with
                    // it.
                    LstSelectedUsers.Items.Add(LstUsers.SelectedItem);
                    LstUsers.Items.Remove(LstUsers.SelectedItem);
                    // The moved item was appended, so index Count - 1 highlights it in the member
                    // list.
                    LstSelectedUsers.SelectedIndex = LstSelectedUsers.Items.Count - 1;
                    LstUsers.SelectedIndex = -1;
                    // Each button is enabled only while its source list still has items to move.
                    BtnAddUser.Enabled = (LstUsers.Items.Count != 0);
                    BtnRemoveUser.Enabled = (LstSelectedUsers.Items.Count != 0);
                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void BtnRemoveUser_Click(object sender, EventArgs e)
        {
            try
            {
                if (LstSelectedUsers.SelectedItem != null)
                {
                    // The returned user is appended to the end of the available list, not put back
                    // at its original position.
                    LstUsers.Items.Add(LstSelectedUsers.SelectedItem);
                    LstSelectedUsers.Items.Remove(LstSelectedUsers.SelectedItem);
                    LstSelectedUsers.SelectedIndex = -1;
                    LstUsers.SelectedIndex = LstUsers.Items.Count - 1;
                    BtnAddUser.Enabled = (LstUsers.Items.Count != 0);
                    BtnRemoveUser.Enabled = (LstSelectedUsers.Items.Count != 0);
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void BtnOK_Click(object sender, EventArgs e)
        {
            try
            {
                // Joins the member values with commas only between items, e.g. values 5, 8, 12
                // give "5,8,12".
                string Members = "";
                for (int i = 0; i < LstSelectedUsers.Items.Count; i++)
                {
                    Members = Members + LstSelectedUsers.Items[i].Value;
                    if (i < LstSelectedUsers.Items.Count - 1)
                    {
                        Members = Members + ",";
                    }
                }

                ArrayList TaskParam = new ArrayList();
                ArrayList TaskValue = new ArrayList();

                TaskParam.Add("USERID");
                TaskValue.Add(clsAppSetting.ApplicationSetting.UserID);
                TaskParam.Add("MEMBERID");
                // An empty member list is sent as DBNull rather than as an empty string.
                if (Members != "")
                {
                    TaskValue.Add(Members);
                }
                else
                {
                    TaskValue.Add(System.DBNull.Value);
                }
                clsSQLDBOperation OpClass = new clsSQLDBOperation(Common.GetConnStr());
                OpClass.OpenConnection();
                try
                {
                    OpClass.storeProcedureNonQuery("ADDTASKMEMBER", TaskParam, TaskValue);
                }
                finally
                {
                    OpClass.closeConnection();
                }


                // Reached only if the save did not throw, because an exception jumps to the catch
                // before the parent window's UpdateMembers is called.
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", "parent.UpdateMembers();", true);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion
    }
}
