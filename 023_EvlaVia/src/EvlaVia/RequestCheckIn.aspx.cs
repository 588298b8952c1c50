/*
 * Lets a logged-in user ask whoever has a document checked out to check it back in, by saving a
 * task addressed to that user. On the first load it fills in form defaults, shows the file name
 * from the query string, and looks up the checkout holder with the CHECKED_OUT_BY procedure,
 * keeping the raw value in view state. On a postback whose event argument is "Add", it reads that
 * value back, checks the due date and task text, inserts the task through TASKMANIPULATION, then
 * runs a client script. The Add path depends on the view state entry written during the first
 * load.
 */
using System;
using System.Data;
using System.Collections;
using DevExpress.Web;
using Resources;
namespace EvlaVia {
    public partial class RequestCheckIn : System.Web.UI.Page {
        #region Instantiation
        ArrayList arrParam;
        ArrayList arrValue;
        DataTable dt;
        DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
        /// <summary>
        /// Default request text put into txtTask on the first load; the user may edit it before
        /// sending.
        /// </summary>
        string Task = "Please checkin the associated document with this task. I need to edit this document in order to complete some other task.";
        String strCheckOutBy = "";
        String strDocumentPath = "";
        #endregion
        #region Page Events
        protected void Page_Load(object sender, EventArgs e) {
            Common.CheckUserLogin(false);

            if (!IsPostBack) {
                try {
                    txtTask.Text = Task;
                    // Index 1 is preselected, and at Add any index other than 0 is sent as "N", so
                    // the default priority is "N".
                    rdPriority.SelectedIndex = 1;
                    dtDueDate.Date = DateTime.Today;

                    // A missing key gives null, not "", so both keys are tested for null and empty.
                    if (!string.IsNullOrEmpty(Request.QueryString["FFID"]) && !string.IsNullOrEmpty(Request.QueryString["FILENAME"])) {
                        lblDocumentLabel.EncodeHtml = true;
                        lblDocumentLabel.Text = Request.QueryString["FILENAME"].ToString();
                    }

                    dt = new DataTable();
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrParam.Add("FILEID");
                    arrValue.Add(Request.QueryString["FFID"]);
                    objDB.OpenConnection();
                    try {
                        dt = objDB.storeProcedureDataTable("CHECKED_OUT_BY", arrParam, arrValue, null);
                    } finally {
                        objDB.closeConnection();
                    }
                    // Page fields are rebuilt on every request, so the holder is kept in view
                    // state for the Add postback to read back. If the procedure returns no rows,
                    // Rows[0] throws and Error_Display handles it.
                    ViewState["CheckOutBy"] = dt.Rows[0][0].ToString();
                    strCheckOutBy = Convert.ToString(dt.Rows[0][0]);
                    // Only the text before the last backslash is shown, so "AB\cd" shows "AB"
                    // while "cd" is sent as MEMBERID at Add. With no backslash, LastIndexOf gives
                    // -1 and Substring throws into the catch.
                    lbl1.Text = lbl1.Text + ": " + strCheckOutBy.Substring(0, strCheckOutBy.LastIndexOf(@"\"));
                } catch (Exception ex) {
                    Common.Error_Display(ex);
                }
            } else if (Request[postEventArgumentID] == "Add") {
                try {

                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrParam.Add("FILEID");
                    arrValue.Add(Request.QueryString["FFID"]);
                    strCheckOutBy = ViewState["CheckOutBy"].ToString();
                    strDocumentPath = Common.GetPath(Request.QueryString["FFID"], "N");

                    // Dates before today are refused; today itself is accepted.
                    if (dtDueDate.Date < DateTime.Today) {
                        Common.ShowMessage(Resource.App_MessageTitle, messages.A28);
                        return;
                    }

                    if (txtTask.Text.Length == 0) {
                        Common.ShowMessage(Resource.App_MessageTitle, messages.A151);
                        return;
                    }

                    // Names and values are matched by position, so the 14 entries in arrValue must
                    // stay in the same order as these 14 names.
                    arrParam = new ArrayList();
                    arrParam.Add("COMMAND");
                    arrParam.Add("TASKTYPE");
                    arrParam.Add("TASKID");
                    arrParam.Add("TASKTITLE");
                    arrParam.Add("DUEDATE");
                    arrParam.Add("PRIORITY");
                    arrParam.Add("REMINDERDATE");
                    arrParam.Add("REMINDERTIME");
                    arrParam.Add("RECURRENCE");
                    arrParam.Add("OWNERID");
                    arrParam.Add("MEMBERID");
                    arrParam.Add("FILEID");
                    arrParam.Add("STATUS");
                    arrParam.Add("CREATIONDATE");

                    arrValue = new ArrayList();
                    arrValue.Add("INSERT");
                    arrValue.Add("TASK OUT");
                    arrValue.Add("");
                    arrValue.Add(txtTask.Text);
                    // ToShortDateString formats with the server's current culture.
                    arrValue.Add(dtDueDate.Date.ToShortDateString());
                    if (rdPriority.SelectedIndex == 0) {
                        arrValue.Add("H");
                    } else {
                        arrValue.Add("N");
                    }
                    arrValue.Add(System.DBNull.Value);
                    arrValue.Add(System.DBNull.Value);
                    arrValue.Add(System.DBNull.Value);
                    arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                    // the notification goes to the user who has the file checked out
                    arrValue.Add(strCheckOutBy.Substring(strCheckOutBy.LastIndexOf(@"\") + 1));
                    // Keeps the text before the first ">" and then its last path segment, e.g.
                    // "C:\docs\a.docx>x" gives "a.docx".
                    arrValue.Add(System.IO.Path.GetFileName(strDocumentPath.Split(new string[] { ">" }, StringSplitOptions.None)[0]));
                    arrValue.Add("C");
                    arrValue.Add(System.DBNull.Value);
                    objDB.OpenConnection();
                    try {
                        objDB.storeProcedureNonQuery("TASKMANIPULATION", arrParam, arrValue);
                    } finally {
                        objDB.closeConnection();
                    }

                    // Runs only after the insert succeeds; a validation return or an exception
                    // skips it.
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "javascript:btnCancel_Click();", true);
                    // The connection is closed right after the insert, whether or not it fails. An
                    // early return above happens before it is opened.
                } catch (Exception ex) {
                    Common.Error_Display(ex);
                }
            }
        }
        #endregion
    }
}
