/*
 * Shows the summary of one signing request, picked by the "tokenid" query value, and on a later
 * postback saves changes to its password and expiry settings. On both first load and the
 * "UPDATEEXPIRY_PSWD" postback, Page_Load checks whether SIGNREQUEST_MASTER has a row for the
 * token and passes the resulting 0/1 flag to SignRequestMaster.GetAllDetailsSignRequest. On first
 * load it fills the labels, check boxes, file token box and event log grid. On the update postback
 * it compares the form against the stored values and calls UpdatePass_Expiry only when something
 * differs. The event log table is kept in ViewState so gvEvent_DataBinding can rebind the grid and
 * the exporter menu can write it out.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using JalraVex;
using DBOperation;
using EvlaVia.Classes;
using System.Data;
namespace EvlaVia
{
    public partial class SignReqSummary : System.Web.UI.Page
    {
        /// <summary>
        /// Created and disposed within each branch of Page_Load; it is not kept open between
        /// requests.
        /// </summary>
        clsSQLDBOperation objDB;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs before any branch, so both the first load and the update postback require a
                // logged-in user.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // The flag is 0 when a SIGNREQUEST_MASTER row exists for the token and 1
                    // otherwise, and it selects how GetAllDetailsSignRequest loads the details.
                    Int16 RequestStatus = 0;// Request is in process or which are completed or cancelled

                    // A missing or blank "tokenid" becomes an empty string, so the query below
                    // still runs and simply finds no row.
                    string tokenID = string.IsNullOrEmpty(Request["tokenid"]) ? "" : Request["tokenid"].ToString().Trim();

                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    DataTable dt = new DataTable();

                    if (objDB.cmdDataTable("SELECT STATUS FROM [SIGNREQUEST_MASTER] WHERE TOKENID='" + tokenID.Replace("'", "''") + "'").Rows.Count > 0)
                    {
                        //Running Request - In process
                        RequestStatus = 0;
                    }
                    else
                    {
                        //Request is completed or cancelled.
                        RequestStatus = 1;
                        // With no master row, all four password and expiry editors are disabled on
                        // the client, so the user cannot change them.
                        chkExpiry.ClientEnabled = false; //Disable expiry date check box
                        dtExpiry.ClientEnabled = false; //Disable  expiry date edit box
                        chkPassword.ClientEnabled = false;// Disable password check box
                        txtpswd.ClientEnabled = false; // Disable password edit box
                    }

                    objDB.closeConnection();
                    objDB.Dispose();

                    //Get details for selected token id.

                    SignRequestMaster objSignReqMaster = new SignRequestMaster();
                    objSignReqMaster.TokenID = tokenID;
                    // If loading the details fails, nothing is filled in: the labels, token box
                    // and grid keep their markup defaults.
                    if (objSignReqMaster.GetAllDetailsSignRequest(tokenID, RequestStatus))
                    {
                        lblToken.Text = tokenID;

                        if (objSignReqMaster.ReqPswd == true)
                        {
                            chkPassword.Checked = true;
                            txtpswd.Text = objSignReqMaster.Password;
                        }
                        else
                        {
                            chkPassword.Checked = false;
                            txtpswd.Text = "";
                        }

                        lblSender.Text = objSignReqMaster.UserName;

                        // Cleared before the file names are added further down, so the box lists
                        // only this request's files.
                        tknfilename.Tokens.Clear(); // Clear the Token collection.

                        if (objSignReqMaster.Expiry == true)
                        {
                            chkExpiry.Checked = true;
                            // Only read when Expiry is true, when ExpiryDate is expected to hold a
                            // value; the time part is dropped for the date editor.
                            dtExpiry.Date = objSignReqMaster.ExpiryDate.Value.Date;
                        }
                        else
                        {
                            chkExpiry.Checked = false;
                        }

                        lblcreated_date.Text = objSignReqMaster.CreatedDate.ToString();

                        // Status codes "0" to "3" map to the four labels; any other code leaves
                        // the label text unchanged.
                        if (objSignReqMaster.Master_Status == "0")
                        {
                            lblStatus.Text = "Not Started";
                        }
                        else if (objSignReqMaster.Master_Status == "1")
                        {
                            lblStatus.Text = "In Process";
                        }
                        else if (objSignReqMaster.Master_Status == "2")
                        {
                            lblStatus.Text = "Completed";
                        }
                        else if (objSignReqMaster.Master_Status == "3")
                        {
                            lblStatus.Text = "Cancelled";
                        }

                        //Populate grid with event log.
                        DataTable dtEventLog = Createtable_signeventlog(objSignReqMaster);
                        gdEventLog.DataSource = dtEventLog;
                        gdEventLog.DataBind();
                        // Stored so gvEvent_DataBinding can give the grid the same rows on later
                        // requests without querying again.
                        this.ViewState["GDEVENTLOG"] = dtEventLog;

                        foreach (SignRequest_FileInfo item in objSignReqMaster.SignFileInfo)
                        {
                            // Null entries in SignFileInfo are skipped and add no token.
                            if (item != null)
                            {
                                tknfilename.Tokens.Add(item.FileName);
                            }
                        }
                    }
                }

                else
                {
                    // postEventArgumentID names the __EVENTARGUMENT form field; only an argument
                    // containing "UPDATEEXPIRY_PSWD" saves anything here.
                    if (Request[postEventArgumentID].Contains("UPDATEEXPIRY_PSWD"))
                    {
                        Int16 RequestStatus = 0;// Request is in process or which are completed or cancelled

                        string tokenID = string.IsNullOrEmpty(Request["tokenid"]) ? "" : Request["tokenid"].ToString().Trim();

                        // Repeats the first-load lookup so the stored values are compared against
                        // the same set of details the form was filled from.
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        DataTable dt = new DataTable();

                        if (objDB.cmdDataTable("SELECT STATUS FROM [SIGNREQUEST_MASTER] WHERE TOKENID='" + tokenID.Replace("'", "''") + "'").Rows.Count > 0)
                        {
                            //Running Request - In process
                            RequestStatus = 0;
                        }
                        else
                        {
                            //Request is completed or cancelled.
                            RequestStatus = 1;

                        }

                        objDB.closeConnection();
                        objDB.Dispose();

                        //Get details for selected token id.

                        SignRequestMaster objSignReqMaster = new SignRequestMaster();
                        objSignReqMaster.TokenID = tokenID;
                        if (objSignReqMaster.GetAllDetailsSignRequest(tokenID, RequestStatus))
                        {
                            // Set when any expiry or password field differs from what is stored;
                            // it decides whether UpdatePass_Expiry runs at all.
                            bool _UpdatePswd = false;

                            //Condition to check whether expiry is changed or not
                            if ((objSignReqMaster.Expiry == false) && chkExpiry.Checked)
                            {
                                _UpdatePswd = true;
                            }
                            else if ((objSignReqMaster.Expiry == true) && (chkExpiry.Checked == false))
                            {
                                _UpdatePswd = true;
                            }
                            else if (chkExpiry.Checked)
                            {
                                // This branch is reached only when the box is checked and stored
                                // Expiry is true, so ExpiryDate is read for a request that has an
                                // expiry.
                                if ((dtExpiry.Date != objSignReqMaster.ExpiryDate.Value.Date))
                                {
                                    // A changed date counts only if it lies after the current
                                    // time. For example, moving the date from the 10th to a day
                                    // already past does not set the flag by itself.
                                    if (dtExpiry.Date > DateTime.Now)
                                    {
                                        _UpdatePswd = true; //Update the Expiry date
                                    }
                                }
                            }

                            if (chkPassword.Checked == true && objSignReqMaster.ReqPswd == false) // Set Password
                            {
                                _UpdatePswd = true;
                            }
                            else if (chkPassword.Checked == false && objSignReqMaster.ReqPswd == true) // Remove password
                            {
                                _UpdatePswd = true;
                            }
                            else
                            {
                                // Reached when both the box and the stored flag are on, or both
                                // are off; in either case a different text counts as a change.
                                if (txtpswd.Text != objSignReqMaster.Password)
                                {
                                    _UpdatePswd = true; // Change the password
                                }
                            }


                            if (_UpdatePswd == true)
                            {
                                // Once any difference is found, the whole current form state is
                                // written. This includes an expiry date that would not have set
                                // the flag on its own.
                                SignRequestMaster objSignMaster = new SignRequestMaster();
                                objSignMaster.Expiry = chkExpiry.Checked;
                                objSignMaster.ReqPswd = chkPassword.Checked;
                                objSignMaster.TokenID = tokenID;
                                if (chkPassword.Checked == false)
                                {
                                    objSignMaster.Password = "";
                                }
                                else
                                {
                                    objSignMaster.Password = txtpswd.Text.Trim();
                                }
                                if (chkExpiry.Checked == false)
                                {
                                    objSignMaster.ExpiryDate = null;
                                }
                                else
                                {
                                    // A date picked as the 15th is stored as the 15th at 23:59:59,
                                    // the last second of that day.
                                    objSignMaster.ExpiryDate = new DateTime(dtExpiry.Date.Year, dtExpiry.Date.Month, dtExpiry.Date.Day, 23, 59, 59); // convert into datetime with time 23:59:59
                                }

                                objSignMaster.UpdatePass_Expiry(objSignReqMaster.TokenID);
                            }

                            // Closes the parent's popup window whether or not an update was
                            // written, but only when the details were loaded.
                            ScriptManager.RegisterClientScriptBlock(this.btnOK, this.GetType(), "", "parent._GeneralWindowNoRefresh.Hide()", true);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds eight untyped columns and adds one row per non-null history entry. SRNO counts
        /// only the rows added: entries [a, null, b] get numbers 1 and 2. On an exception it
        /// reports the error and returns null, which Page_Load then binds to the grid.
        /// </summary>
        private DataTable Createtable_signeventlog(SignRequestMaster objsignreq)
        {
            try
            {
                DataTable dtGridData = new DataTable();
                dtGridData.Columns.Add("SRNO");
                dtGridData.Columns.Add("FILEID");
                dtGridData.Columns.Add("FILENAME");
                dtGridData.Columns.Add("ACTIVITYDATE");
                dtGridData.Columns.Add("IPADRESS");
                dtGridData.Columns.Add("DEVICE");
                dtGridData.Columns.Add("ACTIVITY");
                dtGridData.Columns.Add("RECIPIENTNAME");

                if (objsignreq.SignReqHistoryEventlog != null)
                {
                    int k = 1;
                    for (int i = 0; i <= objsignreq.SignReqHistoryEventlog.Count() - 1; i++)
                    {
                        if (objsignreq.SignReqHistoryEventlog[i] != null)
                        {
                            DataRow dr = dtGridData.NewRow();
                            SignReqHistory_eventlog item = objsignreq.SignReqHistoryEventlog[i];
                            dr["SRNO"] = k;
                            dr["FILEID"] = item.FileID;
                            // Uses the name of the first non-null file in SignFileInfo with the
                            // same FileID, and falls back to the entry's own FileName when there
                            // is no such file.
                            dr["FILENAME"] = objsignreq.SignFileInfo.Where(f => f != null && f.FileID == item.FileID).Select(f => f.FileName).DefaultIfEmpty(item.FileName).First();   // the history names only the file id
                            dr["ACTIVITYDATE"] = item.ActivityDate;
                            dr["IPADRESS"] = item.IPAddress;
                            dr["DEVICE"] = item.Device;
                            dr["ACTIVITY"] = item.Activity;
                            dr["RECIPIENTNAME"] = item.RecipientName;
                            dtGridData.Rows.Add(dr);
                            k = k + 1;
                        }
                    }
                }

                return dtGridData;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }


        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox txt = sender as ASPxTextBox;
                // The server text is JavaScript-string-encoded so quotes or backslashes in it
                // cannot end the literal; the box sets that text on itself when it initialises on
                // the client.
                txt.ClientSideEvents.Init = "function(s, e) {s.SetText('" + HttpUtility.JavaScriptStringEncode(txt.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        protected void gvEvent_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // Before the first load stores the table, the key is empty and the grid keeps
                // whatever data source it already has.
                if (this.ViewState["GDEVENTLOG"] != null)
                {
                    gdEventLog.DataSource = this.ViewState["GDEVENTLOG"];
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void mnuExporter_ItemClick(object source, DevExpress.Web.MenuItemEventArgs e)
        {
            try
            {
                // The help item returns before the file name is set and writes no export.
                if (e.Item.Name.ToString() == "TIHelpMain")
                {
                    return;
                }
                // Item names not listed in the switch fall through without writing anything to the
                // response.
                exporter.FileName = "Melranex";
                switch (e.Item.Name.ToString())
                {
                    case "TIPDF":
                        exporter.WritePdfToResponse();
                        break;
                    case "TIXLS":
                        exporter.WriteXlsToResponse();
                        break;
                    case "TIXLSX":
                        exporter.WriteXlsxToResponse();
                        break;
                    case "TIRTF":
                        exporter.WriteRtfToResponse();
                        break;
                    case "TICSV":
                        exporter.WriteCsvToResponse();

                        break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }



      
    }
}
