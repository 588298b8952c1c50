/*
 * Lets a logged-in user hand their task on one workflow instance to another user or group. On
 * first load the instance ID is read from WFINSID, kept in ViewState, and drpUser is filled with
 * active users and all groups, minus the current user. A later postback whose event argument
 * contains COMMIT reads the ID back and calls DelegateTaskTo for the instance's current process.
 * On success it tells the client to hide the window and refresh its workflow list.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DevExpress.Data;
using System.Data;
using System.Collections;
using DevExpress.Web.Data;
using System.Web.SessionState;
using DBOperation;
using System.IO;
using JalraVex;
using JalraVex.MelranexWorkflow;

namespace EvlaVia
{
    public partial class WFDelegateTask : System.Web.UI.Page
    {
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Set only on the first request; each postback builds a new page object, so the ID is
        /// carried in ViewState instead.
        /// </summary>
        private int WFInstanceID;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    this.WFInstanceID = Convert.ToInt32(Request["WFINSID"].Trim());
                    this.ViewState["WFInstanceID"] = WFInstanceID;
                    FillDelegateUser();
                }
                else
                {
                    // Client script posts back with an event argument containing COMMIT. Any other
                    // postback does nothing here.
                    if (Request[postEventArgumentID].Contains("COMMIT"))
                    {
                        Commit(Convert.ToInt32(ViewState["WFInstanceID"]));
                    }
                }
            }
            catch (Exception Err)
            {
                Common.Error_Display(Err);
            }

        }

        private void Commit(int WFInstanceID)
        {
            JalraVex.MelranexWorkflow.WFUserActions objWFUserActions = null;
            JalraVex.MelranexWorkflow.WFInstance objWFInstance = null;
            JalraVex.MelranexWorkflow.WFinstanceDetails objWFInstanceDetails = null;
            try
            {
                objWFUserActions = new JalraVex.MelranexWorkflow.WFUserActions();
                objWFInstance = new JalraVex.MelranexWorkflow.WFInstance(WFInstanceID);
                objWFInstanceDetails = new JalraVex.MelranexWorkflow.WFinstanceDetails();

                // Picks the detail entry whose ProcessID matches the instance's own ProcessID,
                // meaning the step now active.
                objWFInstanceDetails = objWFInstance.InstanceDetails.Find(delegate (WFinstanceDetails m) { return m.ProcessID == objWFInstance.ProcessID; });
                bool value = objWFUserActions.DelegateTaskTo(objWFInstanceDetails.ProcessID, clsAppSetting.ApplicationSetting.UserID, drpUser.Value.ToString());
                if (value == true)
                {
                    // Runs only when the delegation reports success. A false result leaves the
                    // window open without any message.
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow(); RefreshWFList();", true);
                }
            }
            catch (Exception Err)
            {
                Common.Error_Display(Err);
            }
            finally
            {
                if (objWFUserActions != null) objWFUserActions.Dispose();
                if (objWFInstance != null) objWFInstance.Dispose();
                if (objWFInstanceDetails != null) objWFInstanceDetails.Dispose();
            }
        }
        private void FillDelegateUser()
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                drpUser.Items.Clear();

                // Data table Fill
                DataTable dtUser = new DataTable();
                // Active users who are not read-only are unioned with every group. Shared aliases
                // give both sets one schema, and ORDERKEY 1 versus 2 lists all users before
                // groups, each block sorted by name.
                dtUser = objDB.cmdDataTable("SELECT USERID AS ATTACHMENTID,USERNAME + '-' + FULLNAME AS ATTACHMENTNAME,1 ORDERKEY,'PATH' AS ICON FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' UNION SELECT GROUPID,GROUPNAME,2 ORDERKEY,'PATH' AS ICON FROM GROUPMASTER ORDER BY ORDERKEY ASC,ATTACHMENTNAME ASC");

                //Set Image Path
                ArrayList lstIndex = new ArrayList();
                for (int i = 0; i <= dtUser.Rows.Count - 1; i++)
                {
                    // The signed-in user's own row is noted for removal, so a task cannot be
                    // delegated to oneself.
                    if ((dtUser.Rows[i]["ATTACHMENTID"].ToString() == clsAppSetting.ApplicationSetting.UserID))
                    {
                        lstIndex.Add(i);
                    }
                    else if ((dtUser.Rows[i]["ATTACHMENTID"].ToString()).StartsWith("UR"))
                    {
                        dtUser.Rows[i]["ICON"] = "images\\WorkFlow\\user.png";
                    }
                    else if ((dtUser.Rows[i]["ATTACHMENTID"].ToString()).StartsWith("GR"))
                    {
                        dtUser.Rows[i]["ICON"] = "images\\WorkFlow\\group.png";
                    }
                    else { dtUser.Rows[i]["ICON"] = "images\\WorkFlow\\user.png"; }
                }
                // Rows are removed after the scan, because removing them inside the indexed loop
                // would shift later rows under the index.
                for (int j = 0; j <= lstIndex.Count - 1; j++)
                {
                    dtUser.Rows.RemoveAt((int)lstIndex[j]);
                }



                // Data Bind
                drpUser.DataSource = dtUser;
                drpUser.ValueField = "ATTACHMENTID";
                drpUser.TextField = "ATTACHMENTNAME";
                drpUser.ImageUrlField = "ICON";
                drpUser.DataBind();
            }
            catch (Exception Err)
            {
                Common.Error_Display(Err);
            }

        }

    }
}
