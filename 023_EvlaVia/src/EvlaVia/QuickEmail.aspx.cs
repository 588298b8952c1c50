/*
 * Composes and sends a quick email with attachments. On first load it reads comma-separated file
 * IDs, names and paths from the query string into an attachment table kept in ViewState["Table"],
 * and it shows the sender's address. Later postbacks are told apart by their event argument:
 * Delete## removes an attachment, FromAddFile## appends one, and Send validates the fields, joins
 * the attachment IDs and hands everything to ClsDocumentTasks.SendQuickEmail. The thread culture
 * comes from the LNCulture app setting, and each pass through Page_Load ends by registering a
 * client call to HideProcessWindow.
 */
using System;
using System.Data;
using System.Configuration;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using System.Threading;
using System.Globalization;
using GalbeRio;

namespace EvlaVia
{
    public partial class QuickEmail : System.Web.UI.Page
    {
        /// <summary>
        /// These page fields start over on every request; only the attachment table carries across
        /// postbacks, through ViewState.
        /// </summary>
        public DataTable dt = null;
        public string[] FileID;
        public string[] FileName;
        public string[] FilePath;
        public string FFid = "", FName = "", Path = "";
        private string AttachmentIDs = "";
        private DataRow dr;

        public DBOperation.clsSQLDBOperation objdb = null;

        public string UserFullname = "";
        protected override void InitializeCulture()
        {
            // InitializeCulture runs before controls load their posted values, so parsing and
            // resource lookups use the configured culture; formatting and UI culture get the same
            // name.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // QueryString gives null for an absent key, and null is not equal to "", so
                    // this branch also runs without FFID; GetTable then falls back to empty
                    // strings.
                    if (Request.QueryString["FFID"] != "")
                    {
                        FFid = System.Convert.ToString(Request.QueryString["FFID"]);
                        FName = System.Convert.ToString(Request.QueryString["FILENAME"]);
                        UserFullname = System.Convert.ToString(clsAppSetting.ApplicationSetting.UserFullName);
                        // Unless the full name is "-1", the From label shows the email followed by
                        // the name in angle brackets.
                        if (UserFullname != "-1")
                        {
                            lblFromEmail.Text = System.Convert.ToString(clsAppSetting.ApplicationSetting.UserEmail) + " <" + UserFullname + ">";
                        }
                        else
                        {
                            lblFromEmail.Text = System.Convert.ToString(clsAppSetting.ApplicationSetting.UserEmail);
                        }
                        GetTable();
                        grdAttachments.DataSource = dt;
                        grdAttachments.DataBind();
                        // VisibleIndex -1 hides the ID and path columns while their values stay in
                        // the bound data.
                        grdAttachments.Columns["FILEID"].VisibleIndex = -1;
                        grdAttachments.Columns["FILEPATH"].VisibleIndex = -1;
                    }
                }
                else if (Request[postEventArgumentID].Contains("Delete##"))
                {
                    // Argument form is Delete##id##…; only the first field after the prefix is
                    // used, as the FILEID to match.
                    String[] strVal = Request[postEventArgumentID].Replace("Delete##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                    dt = (DataTable)ViewState["Table"];
                    // Only the first row with that FILEID is removed, and the table is written
                    // back to ViewState so the removal persists.
                    for (int i = 0; i <= dt.Rows.Count - 1; i++)
                    {
                        if (dt.Rows[i]["FILEID"].ToString() == strVal[0])
                        {
                            dt.Rows.RemoveAt(i);
                            break;
                        }
                    }
                    dt.AcceptChanges();
                    ViewState["Table"] = dt;
                    grdAttachments.DataSource = dt;
                    grdAttachments.DataBind();
                    return;
                }
                else if (Request[postEventArgumentID].Contains("FromAddFile##"))
                {
                    String s1 = "";
                    String s2 = "";
                    try
                    {
                        // Argument form is FromAddFile##id##name: the first part becomes FILEID
                        // and the second becomes FILENAME.
                        String[] strVal = Request[postEventArgumentID].Replace("FromAddFile##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        s1 = strVal[0];
                        s2 = strVal[1];
                        dt = (DataTable)ViewState["Table"];
                        dr = dt.NewRow();
                        dr["FILENAME"] = s2;
                        // Path is a page field, so on a postback it holds its initial empty
                        // string, because GetTable runs only on first load.
                        dr["FILEPATH"] = Path;
                        dr["FILEID"] = s1;
                        dt.Rows.Add(dr);
                        ViewState["Table"] = dt;
                        grdAttachments.DataSource = dt;
                        grdAttachments.DataBind(); grdAttachments.Columns["FILEID"].VisibleIndex = -1;
                        grdAttachments.Columns["FILEPATH"].VisibleIndex = -1;
                        return;
                    }
                    catch (Exception ex)
                    {
                        Common.WriteLog(ex.ToString());
                        Common.Error_Display(ex);
                        return;
                    }
                }
                else if (Request[postEventArgumentID] == "Send")
                {
                    if (txtToEmail.Text.Trim() == "")
                    {
                        Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A234.ToString());
                        txtToEmail.Focus();
                        return;
                    }
                    // Each address box is checked on its trimmed text; an invalid entry shows
                    // message A294, focuses that box and stops the send.
                    if (txtToEmail.Text.Trim() != "" && !ModMain.ValidEmailAddress(txtToEmail.Text.Trim()))
                    {
                        Common.ShowMessage("", Resources.messages.A294.ToString());
                        txtToEmail.Focus();
                        return;
                    }

                    string ToEmail = "";
                    // ToEmail collects the sender's own address when the box is checked and the
                    // Bcc text, joined with a comma when both are present.
                    if (chkSendMyself.Checked == true)
                    {
                        ToEmail = System.Convert.ToString(clsAppSetting.ApplicationSetting.UserEmail);
                    }
                    if (txtBcc.Text.Trim() != "")
                    {
                        if (!ModMain.ValidEmailAddress(txtBcc.Text.Trim()))
                        {
                            Common.ShowMessage("", Resources.messages.A294.ToString());
                            txtBcc.Focus();
                            return;
                        }
                        if (ToEmail == "") { ToEmail = txtBcc.Text; }
                        else { ToEmail = ToEmail + "," + txtBcc.Text; }

                    }
                    if (txtCC.Text.Trim() != "" && !ModMain.ValidEmailAddress(txtCC.Text.Trim()))
                    {
                        Common.ShowMessage("", Resources.messages.A294.ToString());
                        txtCC.Focus();
                        return;
                    }
                    if (txtSubject.Text.Trim() == "")
                    {
                        Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A232.ToString());
                        txtSubject.Focus();
                        return;
                    }
                    if (txtMessage.Text.Trim() == "")
                    {
                        Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A233.ToString());
                        txtMessage.Focus();
                        return;
                    }
                    ArrayList arrFilePath = new ArrayList();
                    dt = (DataTable)ViewState["Table"];
                    // Joins the FILEIDs with commas, so rows FL1 and FL3 give "FL1,FL3"; an empty
                    // table gives an empty string.
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        if (AttachmentIDs != "")
                        {
                            AttachmentIDs = AttachmentIDs + "," + System.Convert.ToString(dt.Rows[i]["FILEID"]);
                        }
                        else
                        {
                            AttachmentIDs = System.Convert.ToString(dt.Rows[i]["FILEID"]);
                        }
                    }

                    ClsDocumentTasks clsdt = new ClsDocumentTasks();

                    // Arguments in order are To text, sender address, message, subject, the
                    // ToEmail list, CC and the attachment IDs; only a true result triggers the
                    // client-side btnCancel_Click, and false leaves the form as it is.
                    if (clsdt.SendQuickEmail(txtToEmail.Text.ToString(), System.Convert.ToString(clsAppSetting.ApplicationSetting.UserEmail), txtMessage.Text.Trim(), txtSubject.Text.Trim(), ToEmail, txtCC.Text.Trim(), AttachmentIDs))
                    {
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "btnCancel_Click();", true);
                    }
                    return;
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
                return;

            }
            finally{
                // The finally block runs after each return above as well, so the processing window
                // is hidden whichever branch ran.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "hideprocess", "HideProcessWindow();", true);
            }
        }

        private DataTable GetTable()
        {
            try
            {
                // An absent key yields null here, which is replaced with an empty string so the
                // Splits below always get a string.
                FFid = System.Convert.ToString(Request.QueryString["FFID"]) ?? "";
                FName = System.Convert.ToString(Request.QueryString["FILENAME"]) ?? "";
                Path = System.Convert.ToString(Request.QueryString["Path"]) ?? "";
                this.dt = new DataTable();
                dt.Columns.Add("FILENAME", System.Type.GetType("System.String"));
                dt.Columns.Add("FILEPATH", System.Type.GetType("System.String"));
                dt.Columns.Add("FILEID", System.Type.GetType("System.String"));
                // The three lists are parallel by index, and only entries whose ID starts with
                // "FL" become rows: FFID "FL1,D2,FL3" with names "a,b,c" and paths "p,q,r" gives
                // rows (a,p,FL1) and (c,r,FL3).
                FileID = FFid.Split(',');
                FileName = FName.Split(',');
                FilePath = Path.Split(',');
                for (int i = 0; i < FileID.Length; i++)
                {
                    if (FileID[i].StartsWith("FL"))
                    {
                        dr = dt.NewRow();
                        dr["FILENAME"] = FileName[i].ToString();
                        dr["FILEPATH"] = FilePath[i].ToString();
                        dr["FILEID"] = FileID[i].ToString();
                        dt.Rows.Add(dr);
                    }
                }
                // Storing the table in ViewState is what lets the Delete, FromAddFile and Send
                // postbacks read it again.
                ViewState["Table"] = dt;
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            return dt;
        }
    }
}
