/*
 * Lists configured e-mail jobs in one grid and the sent-e-mail log in another, and shows the
 * attachment names, body and error text of a chosen log entry. Page_Load opens a database
 * connection on each request, binds both grids on first load, and on postbacks branches on the
 * prefix of the event argument. FillDetails## shows a log row, CheckAccess## and DELItem gate
 * actions on the user's job rights, DeleteLogs## removes log rows older than a chosen date, and
 * REFRESH rebinds. The log table survives postbacks in view state with an added ID column, which
 * FillDetails## uses to find the row.
 */
using System;
using System.Web.UI;
using DevExpress.Web;
using System.Configuration;
using System.Collections;
using System.Data;
using System.Threading;
using System.Globalization;
using JalraVex;
namespace EvlaVia
{
    public partial class EmailSenderJobList : System.Web.UI.Page
    {
        #region FIELDS
        DBOperation.clsSQLDBOperation objDB;
        DataSet dsProfile;
        DataSet dsProperty;
        /// <summary>
        /// Holds the raw GETEMAILLOG result after getEmailLog, or the view-state copy with its ID
        /// column while handling FillDetails##.
        /// </summary>
        DataTable dtEmailLog = new DataTable();
        #endregion

        #region FUNCTIONS
        /// <summary>
        /// Both formatting and UI culture come from the LNCulture app setting before controls are
        /// built; false ignores user overrides of the culture's defaults, and a missing setting
        /// makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        #endregion

        #region EVENTS

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                dsProfile = new DataSet();
                dsProperty = new DataSet();
                if (IsPostBack == false)
                {
                    FILLGRID();
                    getEmailLog();
                    
                }
                else
                {
                    // Prefix tests run in order and only the first match is handled; an argument
                    // matching none does nothing.
                    if (Request[postEventArgumentID].StartsWith("FillDetails##"))
                    {
                        if (this.ViewState["EmailLog"] != null)
                        {
                            // Takes the text after the first "##"; for example "FillDetails##3"
                            // gives "3", matched against the ID column that getEmailLog assigned.
                            string ID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1].ToString();
                            dtEmailLog = (DataTable)this.ViewState["EmailLog"];
                            // Single quotes are doubled so the ID stays inside the DataTable
                            // filter's string literal.
                            DataRow[] dr = dtEmailLog.Select("ID ='" + ID.Replace("'", "''") + "'");
                            if (dr.Length > 0)
                            {
                                txtAttachments.Text = dr[0]["ATTACHMENTNAME"].ToString();
                                HTMLMessage.Html = dr[0]["EMAILBODY"].ToString();
                                ErrorMessage.Html = dr[0]["ERRORMESSAGE"].ToString();
                            }
                            // The detail panel is re-rendered even when no row matched, keeping
                            // its current values.
                            this.upChildPanel.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].StartsWith("CheckAccess##"))
                    {
                        // A non-numeric suffix makes Convert.ToInt32 throw; the outer catch
                        // reports it and no client script is registered.
                        int ID = Convert.ToInt32(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1].ToString());
                        // Either the application-wide e-mail reminder right or a per-job grant
                        // allows editing; || short-circuits, so the stored procedure runs only
                        // when the global right is false.
                        if (clsAppSetting.ApplicationSetting.getEmailReminderright == true || checkEmailReminderAccess(ID)==true)
                        {
                            ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.OpenEditForm();", true);
                        }
                        else
                        {
                            ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.ShowRestrictionMessage();", true);
                        }
                    }
                    else if (Request[postEventArgumentID].StartsWith("DeleteLogs##"))
                    { 
                        DataTable dtHistory = new DataTable();
                        DateTime dt = new DateTime();
                        // Date drops the time part; the comparison with DateTime.MinValue below
                        // skips the delete when the editor holds no date.
                        dt = dtval.Date;
                        try
                        {
                            // Deletes rows whose SENTDATE day is strictly before the chosen day,
                            // so rows sent on that day are kept; the date is written month first
                            // to match SQL Server style 101.
                            if (dtval.Date != DateTime.MinValue)
                                objDB.cmdExecuteNonQuery("DELETE FROM SENTEMAILLOGTABLE WHERE CAST(CONVERT(DATE,SENTDATE,101) AS DATETIME)<CAST(CONVERT(DATE,'" + dt.ToString("MM-dd-yyyy 00:00:00") + "',101) AS DATETIME)");
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                        // Both grids are rebound even if the delete failed, because the inner
                        // catch keeps control in this branch.
                        FILLGRID();
                        getEmailLog();
                    }
                    else if (Request[postEventArgumentID].StartsWith("DELItem"))
                    {
                        // Uses the first selected row's JOBID and JOBNAME; with no selection the
                        // lists are empty, indexing throws and the outer catch reports it.
                        System.Collections.Generic.List<object> LstJobID = ASPxGVProfile.GetSelectedFieldValues("JOBID");
                        System.Collections.Generic.List<object> LstJobName = ASPxGVProfile.GetSelectedFieldValues("JOBNAME");
                        string jobId = LstJobID[0].ToString();
                        string jobName = LstJobName[0].ToString();
                        // The restriction applies only when the user lacks both the global right
                        // and a per-job grant, the exact negation of the CheckAccess## test.
                        if (clsAppSetting.ApplicationSetting.getEmailReminderright == false && checkEmailReminderAccess(Convert.ToInt32(jobId)) == false)
                        {
                            ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.ShowRestrictionMessage();", true);
                        }
                        else
                        {
                            System.Collections.ArrayList alParaname = new ArrayList();
                            System.Collections.ArrayList alParavalue = new System.Collections.ArrayList();
                            alParaname.Add("JOBID");
                            alParavalue.Add(jobId);
                            // The configuration row is deleted before the scheduler entry is
                            // removed by job name; a scheduler failure is reported inside
                            // deleteWinScheduler and does not undo the database delete.
                            objDB.storeProcedureNonQuery("DELETE_EMAILCONFIGURATION", alParaname, alParavalue);
                            deleteWinScheduler(jobName.ToString());
                            // Detail fields are cleared first; getEmailLog then refills them from
                            // the first log row if one exists.
                            txtAttachments.Text = "";
                            HTMLMessage.Html = "";
                            ErrorMessage.Html = "";
                            FILLGRID();
                            getEmailLog();
                            this.upChildPanel.Update();
                            this.UPProperties.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].StartsWith("REFRESH"))
                    {
                        FILLGRID();
                        getEmailLog();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Wraps clsSocket.DELETEWINDOWSCHEDULER so a failure is reported through
        /// Common.Error_Display instead of propagating to the delete branch.
        /// </summary>
        private void deleteWinScheduler(string JobName)
        {
            try
            {
                clsSocket.DELETEWINDOWSCHEDULER(JobName);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        ///     To check the access for the users.
        /// </summary>
        private bool checkEmailReminderAccess(int jobId)
        {
            try
            {

                ArrayList alParaName = new ArrayList();
                ArrayList alParavalue = new ArrayList();
                alParaName.Add("MODE");
                alParavalue.Add(1);
                alParaName.Add("EMAILJOBID");
                alParavalue.Add(jobId);
                alParaName.Add("USERID");
                alParavalue.Add(clsAppSetting.ApplicationSetting.UserID);
                
                // Passes MODE 1 with the job and the current user, and reads only the first cell
                // of the first table: "0" denies, any other value grants; an empty result throws
                // on Rows[0] and the catch returns false.
                string value = objDB.storeProcedureDataset("GETEMAILREMINDERJOBSBYUSERID", alParaName, alParavalue).Tables[0].Rows[0][0].ToString();
                if (value == "0")
                    return false;
                else
                    return true;
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Passes MODE 0 and a DBNull JOBID to GET_EMAILCONFIGURATION; the result binds the job
        /// grid and is also stored in view state under dsProfile.
        /// </summary>
        private void FILLGRID()
        {
            try
            {
                ArrayList alParaName = new ArrayList();
                ArrayList alParavalue = new System.Collections.ArrayList();
                alParaName.Add("MODE");
                alParavalue.Add(0);
                alParaName.Add("JOBID");
                alParavalue.Add(DBNull.Value);
                DataSet ds = objDB.storeProcedureDataset("GET_EMAILCONFIGURATION", alParaName, alParavalue);
                ASPxGVProfile.DataSource = ds;
                ASPxGVProfile.DataBind();
                this.ViewState["dsProfile"] = ds;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void getEmailLog()
        {
            try
            {
                
                ArrayList alParaName = new ArrayList();
                ArrayList alParavalue = new System.Collections.ArrayList();
                dtEmailLog = objDB.storeProcedureDataTable("GETEMAILLOG",alParaName,alParavalue);
                DataTable dtMain = new DataTable();
                dtMain = dtEmailLog.Clone();
                // Copy replaces the clone with an independent table holding the data, so adding
                // the ID column leaves dtEmailLog unchanged.
                dtMain = dtEmailLog.Copy();
                // The untyped column defaults to string; each row gets its zero-based position,
                // for example the third log row gets 2, which the client sends back in
                // FillDetails##.
                dtMain.Columns.Add("ID");
                for(int i=0;i<dtMain.Rows.Count;i++)
                    dtMain.Rows[i]["ID"]=i;
               
                // Marks the rows unchanged so the view-state copy carries no pending row states.
                dtMain.AcceptChanges();
                this.ViewState["EmailLog"] = dtMain;
                gvEmailLog.DataSource = dtMain; 
                gvEmailLog.DataBind();
                // Detail fields default to the first log row; with an empty log they keep whatever
                // they already showed.
                if(dtEmailLog.Rows.Count>0)
                {
                    DataRow dr=dtEmailLog.Rows[0];
                    txtAttachments.Text = dr["ATTACHMENTNAME"].ToString();
                    HTMLMessage.Html = dr["EMAILBODY"].ToString();
                    ErrorMessage.Html = dr["ERRORMESSAGE"].ToString();
                }
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {

        }

        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
        }

        protected void UpdatePanel3_Unload(object sender, EventArgs e)
        {
        }

        protected void UPListGroup_Unload(object sender, EventArgs e)
        {
        }

        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, page: this);
        }

        protected void upChildPanel_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, page: this);
        }


    }
}
