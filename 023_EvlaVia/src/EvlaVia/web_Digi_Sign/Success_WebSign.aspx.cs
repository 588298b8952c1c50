/*
 * Handles the return from web signing, where the status query value picks which of two message
 * blocks is shown. "done" shows the success block, and "cancel" shows the cancelled block and
 * undoes the checkout of the file. On cancel, the token id reads a ♠-separated record of file id,
 * file name and user id from a temp table. UndoCheckOutFile_SignDoc then reverts the checkout. Any
 * other status leaves both blocks as they are, and a missing parameter throws into
 * Common.Error_Display.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Configuration;
using System.Web.UI.HtmlControls;
namespace EvlaVia.web_Digi_Sign
{
    public partial class Success_WebSign : Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!Page.IsPostBack)
                {
                    string jobstatus = Request["status"].Trim();
                    if (jobstatus == "done")//webSign success
                    {
                        idSignDocDone.Style["display"] = "block";
                        idSignDocCancelled.Style["display"] = "none";
                    }
                    else if (jobstatus == "cancel")
                    {
                        idSignDocCancelled.Style["display"] = "block";
                        idSignDocDone.Style["display"] = "none";

                        //undo checkout operations
                        string tknid = Request["tokenid"].Trim();
                        if (tknid.Contains("'"))
                        {
                            tknid = tknid.Replace("'", "");
                        }
                        string qry_req = EvlaVia.Classes.clsSignRequest.GetFiledatafromtemptable(tknid);
                        // An empty string means no record exists for this token, so nothing is
                        // undone.
                        if (qry_req != "")
                        {
                            string[] fields = qry_req.Split('♠');
                            string FileID = fields[0];
                            string FileName = fields[1];
                            string userid = fields[2];
                            UndoCheckOutFile_SignDoc(FileID, FileName, userid, tknid);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        public static string UndoCheckOutFile_SignDoc(string FileID, string FileName, string userid, string tknid)
        {
            string uId = userid;
            // When the stored user id is "000000", the session's user id is passed to UndoCheckout
            // instead.
            if (userid == "000000")
            {
                uId = clsAppSetting.ApplicationSetting.UserID;
            }
            string result = "";
            using (ClsCheckInOut objCheckinout = new ClsCheckInOut())
            {
                result = objCheckinout.UndoCheckout(FileID, FileName, false, uId) ? "SUCCESS": "Check out Failed.";
            }
            // Temp rows are cleared only after a successful undo and when the token is not "-1".
            if (result == "SUCCESS" && tknid!="-1")//remove requestId related data from temp
            {
                EvlaVia.Classes.clsSignRequest.ClearSignReqTempTable(tknid);
            }
            return result;
        }

    }
}
