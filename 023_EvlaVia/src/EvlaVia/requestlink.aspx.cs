/*
 * Runs a public upload page that an outside sender opens with a tokenid link to drop files into a
 * stored folder. On the first request, OnPreInit loads the request record for the token and keeps
 * it in Session under the token text. It checks expiry, decides which gates to show (password,
 * sender details, emailed one-time code) and sets the upload limits. The upload control saves each
 * file under ~/Upload and returns a delimited record. The client posts those records back and
 * Page_Load collects them in Session["RequestGridData"]. Static web methods check the gates, and
 * the cbMain callback stores every listed file, logs it and queues notification emails.
 */
using System;
using System.Data;
using DevExpress.Web;
using DevExpress.Web.Data;
using DevExpress.Data;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web.Services;
using ICSharpCode.SharpZipLib.Zip;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Web.Configuration;
using System.Globalization;

namespace EvlaVia
{
    /// <summary>
    /// Code-behind for the request-link page. Server state for one visitor lives in Session, keyed
    /// by the token, by "RequestGridData" and by "2FAEmail_" plus the token. The remembered sender
    /// fields live in ViewState and the remembered answers live in cookies. Postbacks, callbacks
    /// and the static web methods all read that shared state rather than instance fields.
    /// </summary>
    public class requestlink : System.Web.UI.Page
    {
        private string[] FileNames = new string[] { };
        /// <summary>
        /// Assigned only in OnPreInit on the first, non-postback request. Later postbacks, the
        /// callback and the static web methods read the copy stored in Session under the token
        /// instead, so this field is null on those requests.
        /// </summary>
        protected JalraVex.MelranexRequestLink.RequestLink objRL;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        protected System.Web.UI.WebControls.HiddenField TxtFilesAttached;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divEname;
        protected DevExpress.Web.ASPxMenu ASPxMenu1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divexpired;
        protected System.Web.UI.HtmlControls.HtmlImage imgsuccess;
        protected DevExpress.Web.ASPxLabel lblExpire1;
        protected DevExpress.Web.ASPxLabel lblExpire2;
        protected System.Web.UI.HtmlControls.HtmlGenericControl maincontainer;
        protected DevExpress.Web.ASPxCallback cbMain;
        protected DevExpress.Web.ASPxLoadingPanel lpShared;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divTitle;
        protected System.Web.UI.WebControls.Label lblTitle;
        protected System.Web.UI.HtmlControls.HtmlGenericControl LEFT;
        protected System.Web.UI.UpdatePanel UPFiles;
        protected DevExpress.Web.ASPxGridView GrdAttachments;
        protected DevExpress.Web.ASPxUploadControl Upload;
        protected DevExpress.Web.ASPxLabel lblMaxFileSize;
        protected DevExpress.Web.ASPxLabel ASPxLabel1;
        protected DevExpress.Web.ASPxMemo txtComments;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divstartupload;
        protected DevExpress.Web.ASPxButton btnUploadLeft;
        protected System.Web.UI.HtmlControls.HtmlGenericControl RIGHT;
        protected DevExpress.Web.ASPxPanel pnlRecipientInfo;
        protected DevExpress.Web.ASPxTextBox txtName;
        protected DevExpress.Web.ASPxTextBox txtEmail;
        protected DevExpress.Web.ASPxTextBox txtCompany;
        protected DevExpress.Web.ASPxTextBox txtPassword;
        protected DevExpress.Web.ASPxCheckBox chkRemember;
        protected DevExpress.Web.ASPxPanel pnl2FAVerififcation;
        protected DevExpress.Web.ASPxImage img2FA;
        protected System.Web.UI.WebControls.ValidationSummary ValidationSummary1;
        protected DevExpress.Web.ASPxPanel pnlEmail;
        protected System.Web.UI.WebControls.Label lblInstruction;
        protected DevExpress.Web.ASPxTextBox txtEmail1;
        protected System.Web.UI.WebControls.RequiredFieldValidator rvfEmail;
        protected System.Web.UI.WebControls.RegularExpressionValidator revEmail;
        protected DevExpress.Web.ASPxButton btnSendOTP;
        protected DevExpress.Web.ASPxPanel pnlOtpVerification;
        protected System.Web.UI.WebControls.Label Label1;
        protected DevExpress.Web.ASPxTextBox txtOTP;
        protected System.Web.UI.WebControls.RequiredFieldValidator rvfOTP;
        protected System.Web.UI.WebControls.RegularExpressionValidator revOTP;
        protected DevExpress.Web.ASPxButton btnContinue;
        protected DevExpress.Web.ASPxButton btnUploadRight;
        protected System.Web.UI.HtmlControls.HtmlGenericControl Footer;
        protected DevExpress.Web.ASPxPopupControl ASPxPopupControl1;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl1;
        protected DevExpress.Web.ASPxLabel lblUploadedFiles;
        protected DevExpress.Web.ASPxLabel lblUploadedFileLength;
        protected DevExpress.Web.ASPxProgressBar ASPxProgressBar2;
        protected DevExpress.Web.ASPxLabel lblEstimatedTime;
        protected DevExpress.Web.ASPxLabel lblSpeed;

        /// <summary>
        /// Applies the LNCulture application setting to both the formatting culture and the UI
        /// culture before any resource text is read. Passing false turns off the user's Windows
        /// overrides for that culture. A missing setting makes the CultureInfo constructor throw
        /// before the page runs.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Builds the whole first view of the page; postbacks skip it entirely and rely on view
        /// state and Session. Each early return below leaves the page in one of three end states:
        /// success screen, invalid or expired link, or the normal upload screen.
        /// </summary>
        protected override void OnPreInit(EventArgs e)
        {
            if (!IsPostBack)
            {
                // Points the shared data module at the site connection string. The request-link
                // object created a few lines below reads the database through that module.
                JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                // The success screen is shown when the query carries RESULT=SUCCESS. It hides the
                // upload area and the name bar, shows the success image and text, and drops the
                // stored request object for the token, so further web-method calls for that token
                // find nothing in Session.
                if (Request["RESULT"] == "SUCCESS")
                {
                    lblExpire1.Text = Resources.Resource.RequestLink_Success;
                    lblExpire1.ClientVisible = true;
                    maincontainer.Attributes.Add("class", "hide");
                    divstartupload.Attributes.Add("class", "hide");
                    imgsuccess.Attributes.Add("class", "show");
                    divEname.Attributes.Add("class", "hide");

                    //Request Once done Clear it...
                    Session[Request["tokenid"]] = null;
                    return;
                }
                else
                {
                    if (Request.QueryString["tokenid"] != null)
                    {
                        // Looking the token up fills the object from the database. A TOKENID left
                        // null afterwards is the only sign used here that the token was not found.
                        objRL = new JalraVex.MelranexRequestLink.RequestLink(Request.QueryString["tokenid"]);
                        // Stored under the raw token so that IsRequiredPwd, IsRequiredRecipient,
                        // CheckBothOptions, GetOptions and cbMain_Callback can find the same
                        // request by the token the client sends or the query string carries.
                        Session[Request.QueryString["tokenid"]] = objRL;
                        if (objRL.TOKENID == null)
                        {
                            // Unknown-token layout: both expiry labels shown, and the main
                            // container, footer, upload starter and name bar all hidden. The same
                            // set of changes is repeated for an expired link and for a request
                            // with no tokenid.
                            lblExpire1.ClientVisible = true;
                            lblExpire2.ClientVisible = true;
                            maincontainer.Attributes.Add("class", "hide");
                            Footer.Attributes.Add("class", "hide");
                            divstartupload.Attributes.Add("class", "hide");
                            divEname.Attributes.Add("class", "hide");
                            return;
                        }
                        else
                        {
                            if (objRL.REQUIREEXPIRY)
                            {
                                // Only calendar dates are compared, so a link whose expiry date is
                                // today still opens. It closes from the next day on. For example,
                                // expiry 10 March and today 10 March gives 0, which is not below
                                // zero.
                                if (DateTime.Compare(objRL.EXPIRYDATE.Value.Date, DateTime.Now.Date) < 0)
                                {
                                    lblExpire1.ClientVisible = true;
                                    lblExpire2.ClientVisible = true;
                                    maincontainer.Attributes.Add("class", "hide");
                                    Footer.Attributes.Add("class", "hide");
                                    divstartupload.Attributes.Add("class", "hide");
                                    divEname.Attributes.Add("class", "hide");
                                    return;
                                }
                            }
                            // checkerror ends up true when any required gate is not already
                            // satisfied by a remembered cookie. False means the visitor sees the
                            // upload panel alone. True keeps the right-hand panel with the fields
                            // that still need input.
                            if (objRL.REQUIREPASSWORD || objRL.REQUIRESENDER || objRL.TWOFA_ENABLE)
                            {
                                bool checkerror = false;
                                if (objRL.REQUIREPASSWORD == true)
                                {
                                    if (Request.Cookies[Request.QueryString["tokenid"]] != null)
                                    {
                                        // The password cookie is named after the token and holds
                                        // the value written by IsRequiredPwd or CheckBothOptions.
                                        // It is decrypted and compared with the password on the
                                        // Session copy. On a match the box is prefilled, which
                                        // txtPassword_PreRender then pushes to the client.
                                        if (objRL.REQUIREPASSWORD == true && GalbeRio.ModMain.DecryptStringWeb(Request.Cookies[Request.QueryString["tokenid"]]["PWD"], "") != ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).PASSWORD)
                                        {
                                            checkerror = true;
                                        }
                                        else
                                        {
                                            txtPassword.Text = GalbeRio.ModMain.DecryptStringWeb(Request.Cookies[Request.QueryString["tokenid"]]["PWD"], "");
                                        }
                                    }
                                    else
                                    {
                                        checkerror = true;
                                    }
                                }

                                if (objRL.REQUIRESENDER == true)
                                {
                                    // The PUBLICSHARE cookie has a fixed name, so details
                                    // remembered on one link are reused on every link that
                                    // requires sender details. Its values also go into ViewState
                                    // for AddRequestHistory and the upload notes, and into the
                                    // visible boxes.
                                    if (Request.Cookies["PUBLICSHARE"] == null)
                                    {
                                        checkerror = true;
                                    }
                                    else
                                    {
                                        ViewState["ENAME"] = Request.Cookies["PUBLICSHARE"]["ENAME"];
                                        ViewState["EMAIL"] = Request.Cookies["PUBLICSHARE"]["EMAIL"];
                                        ViewState["COMP"] = Request.Cookies["PUBLICSHARE"]["COMP"];

                                        txtName.Text = Request.Cookies["PUBLICSHARE"]["ENAME"];
                                        txtCompany.Text = Request.Cookies["PUBLICSHARE"]["COMP"];
                                        txtEmail.Text = Request.Cookies["PUBLICSHARE"]["EMAIL"];
                                    }
                                }
                                // A one-time code can never be skipped through a cookie. Any link
                                // with this flag always lands in the gated layout and goes through
                                // the email and code steps.
                                if (objRL.TWOFA_ENABLE == true)
                                {
                                    checkerror = true;
                                }

                                if (checkerror == false)
                                {
                                    // No gate left: the right column is hidden and the left column
                                    // is centred with Bootstrap offset classes. The left upload
                                    // button is shown in place of the right one.
                                    RIGHT.Attributes.Add("class", "hide");
                                    LEFT.Attributes.Add("class", "col-sm-6 col-sm-offset-3");
                                    btnUploadLeft.ClientVisible = true;
                                }

                                else
                                {
                                    if (objRL.REQUIRESENDER == true)
                                    {
                                        txtName.ClientVisible = true;
                                        txtEmail.ClientVisible = true;
                                        txtCompany.ClientVisible = true;
                                    }

                                    if (objRL.REQUIREPASSWORD == true)
                                    {
                                        txtPassword.ClientVisible = true;
                                        txtPassword.Text = "";
                                    }

                                    if (objRL.TWOFA_ENABLE == true)
                                    {
                                        pnl2FAVerififcation.Visible = true;
                                        pnlRecipientInfo.Visible = false;
                                        bool isSingleRec = false;
                                        DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                                        objDB.OpenConnection();
                                        DataTable dt = objDB.cmdDataTable("SELECT EMAILEDTO FROM REQUEST_EMAILEDTO WHERE TOKENID= '" + objRL.TOKENID.ToString().Replace("'", "''") + "'");
                                        // Initialize a flag to track if any row satisfies the condition
                                        if (dt.Rows.Count == 1)
                                        {
                                            if (dt.Rows[0]["EMAILEDTO"].ToString().Contains(",")) // Check if value contains a comma
                                            {
                                                isSingleRec = true;
                                            }
                                        }
                                        else if (dt.Rows.Count > 1 && dt.Rows.Count != -1)
                                        {
                                            isSingleRec = true;
                                        }
                                        if (isSingleRec == true)
                                        {
                                            pnlEmail.Visible = true;
                                            revEmail.Enabled = true;

                                            pnlOtpVerification.Visible = false;
                                            revOTP.Enabled = false;

                                            btnUploadRight.Visible = false;
                                        }
                                        else if (dt.Rows.Count == 1)
                                        {
                                            // Session["2FAEmail_" + token] is the address
                                            // VerifyOTP later looks up. GenerateandSendOTP
                                            // overwrites it with the full stored row value, so the
                                            // lookup matches the row exactly.
                                            Session["2FAEmail_" + objRL.TOKENID] = dt.Rows[0]["EMAILEDTO"].ToString();
                                            GenerateandSendOTP(objRL.TOKENID, dt.Rows[0]["EMAILEDTO"].ToString());
                                            pnlEmail.Visible = false;
                                            revEmail.Enabled = false;

                                            pnlOtpVerification.Visible = true;
                                            revOTP.Enabled = true;

                                            btnUploadRight.Visible = false;
                                        }
                                        // When no address row exists for the token, neither the
                                        // email panel nor the code panel is switched here. Only
                                        // the recipient panel has been hidden.
                                        dt.Dispose();
                                        objDB.closeConnection();
                                        objDB.Dispose();
                                    }
                                }
                            }
                            else
                            {
                                RIGHT.Attributes.Add("class", "hide");
                                LEFT.Attributes.Add("class", "col-sm-6 col-sm-offset-3");
                                btnUploadLeft.ClientVisible = true;
                            }

                            // Upload limits come from the request record when enabled, else
                            // defaults apply. FILESIZE is taken in megabytes, so 5 becomes 5 *
                            // 1024 * 1024 = 5242880 bytes. The product must fit in an int for the
                            // conversion to succeed.
                            lblTitle.Text = Convert.ToString(objRL.TITLE);
                            string strAllowedText = "";
                            if (objRL.REQUIREFILESIZE == true)
                            {
                                Upload.ValidationSettings.MaxFileSize = Convert.ToInt32(objRL.FILESIZE * 1024 * 1024);
                                Upload.ValidationSettings.MaxFileSizeErrorText = string.Format(Resources.messages.RL9, objRL.FILESIZE);
                            }
                            else
                            {
                                // The default limit is 26214400 bytes, which is 25 * 1024 * 1024,
                                // matching the 25 put into the error text on the next line.
                                Upload.ValidationSettings.MaxFileSize = Convert.ToInt32(26214400);
                                Upload.ValidationSettings.MaxFileSizeErrorText = string.Format(Resources.messages.RL9, 25);
                            }
                            if (objRL.REQUIREFILECOUNT == true)
                            {
                                Upload.ValidationSettings.MaxFileCount = objRL.FILECOUNT;
                            }
                            else
                            {
                                // Without a per-link count limit, at most ten files may be queued.
                                // The same value is later sent to the browser as maxfilecount.
                                Upload.ValidationSettings.MaxFileCount = 10;
                            }
                            if (objRL.REQUIREEXTENSION == true)
                            {
                                // The label text gets the allowed-extension line followed by a "
                                // •  " separator, which is trimmed off again below. The extensions
                                // string itself is shown as stored.
                                strAllowedText = strAllowedText + string.Format(Resources.Resource.RequestLink_AllowedExtn, objRL.EXTENSIONS) + "  •  ";
                                List<string> extList = new List<string>();
                                if (objRL.EXTENSIONS != "")
                                {
                                    // Each comma-separated entry is trimmed and given a leading
                                    // dot. For example, "pdf, docx" becomes ".pdf" and ".docx". An
                                    // empty EXTENSIONS string leaves the array empty.
                                    foreach (string strExt in objRL.EXTENSIONS.Split(',').ToList())
                                    {
                                        extList.Add("." + strExt.Trim());
                                    }
                                }

                                Upload.ValidationSettings.AllowedFileExtensions = extList.ToArray();
                            }
                            if (strAllowedText != "")
                            {
                                // Removes the last three characters of the separator, the bullet
                                // and its two trailing spaces. For example, "Allowed: pdf  •  "
                                // becomes "Allowed: pdf  ".
                                lblMaxFileSize.Text = strAllowedText.Substring(0, strAllowedText.Length - 3);
                            }
                            else
                            {
                                lblMaxFileSize.Text = strAllowedText;
                            }
                            // The grid starts from an empty table. AddDocument also writes that
                            // empty table into Session["RequestGridData"], replacing any list left
                            // from an earlier visit in the same session.
                            DataTable dtImport = GetImportFilesBlankTable();

                            GrdAttachments.ControlStyle.BackColor = Color.White;
                            // A Windows user agent, with "Windows NT" found after the first
                            // character, gets the drag-and-drop hint in the empty grid. Other
                            // agents get a blank empty-row text and the divexpired element hidden.
                            if (Request.UserAgent.IndexOf("Windows NT") > 0)
                            {
                                GrdAttachments.SettingsText.EmptyDataRow = Resources.Resource.RequestLink_DragDrop;
                            }
                            else
                            {
                                GrdAttachments.SettingsText.EmptyDataRow = " ";
                                divexpired.Attributes.Add("class", "hide");
                            }

                            AddDocument(dtImport);
                            // The name bar is shown only when a remembered sender name was loaded
                            // from the PUBLICSHARE cookie. The menu item named TIUserName then
                            // displays that name.
                            if (ViewState["ENAME"] == null || ViewState["ENAME"] == "")
                            {
                                divEname.Attributes.Add("class", "hide");
                            }
                            else
                            {
                                foreach (MenuItem m in ASPxMenu1.Items)
                                {
                                    if (m.Name == "TIUserName")
                                    {
                                        m.Text = ViewState["ENAME"].ToString();
                                        break;
                                    }
                                }
                            }

                            // (the page's own script manager: Mono's ScriptManager.RegisterStartupScript needs it registered, which happens only at Init)
                            ClientScript.RegisterStartupScript(GetType(), "alert", "maxfilecount=" + Upload.ValidationSettings.MaxFileCount.ToString() + ";", true);
                        }
                    }
                    else
                    {
                        lblExpire1.ClientVisible = true;
                        lblExpire2.ClientVisible = true;
                        maincontainer.Attributes.Add("class", "hide");
                        Footer.Attributes.Add("class", "hide");
                        divstartupload.Attributes.Add("class", "hide");
                        divEname.Attributes.Add("class", "hide");
                    }
                }
                // Refreshes the update panel holding the grid. The success, unknown-token and
                // expired paths return earlier and never reach this call.
                UPFiles.Update();
            }
        }

        /// <summary>
        /// Handles the two custom postbacks raised by client script through the standard event
        /// argument. Any other postback falls through untouched. A missing event argument throws on
        /// StartsWith, and the catch hands that to Common.Error_Display.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (IsPostBack)
                {
                    // "AttachFiles##" is followed by the records produced in
                    // Upload_FileUploadComplete, each "name|path|queueid|size" and ended by "♠".
                    // For example, "AttachFiles##a.pdf|C:\site\Upload\x|guid|12.5 KB♠" splits into
                    // one record and a trailing empty string, which is skipped.
                    if (Request[postEventArgumentID].StartsWith("AttachFiles##"))
                    {
                        foreach (string file in Request[postEventArgumentID].Replace("AttachFiles##", "").Split(new[] { "♠" }, StringSplitOptions.None))
                        {
                            if (file != "")
                            {
                                String[] objdt = file.Split(new[] { "|" }, StringSplitOptions.None);
                                // A record with fewer than four fields throws here. Records
                                // processed before it stay in the session table, and the rest of
                                // the batch is not added.
                                AddFileToGrid(objdt[0], objdt[1], objdt[2], objdt[3]);
                            }
                        }

                        // Rebinds the grid from the session table that AddFileToGrid just updated.
                        // AddDocument writes the same table back to Session.
                        AddDocument((DataTable)Session["RequestGridData"]);
                        GrdAttachments.ClientVisible = true;
                        UPFiles.Update();
                    }
                    //CancelUpload
                    else if (Request[postEventArgumentID].StartsWith("CANCELUPLOAD##"))
                    {
                        // Cancelling deletes every queued temporary file still on disk, then
                        // empties the list. Binding null leaves the grid without rows. A session
                        // list that is already null throws on Rows and is reported by the catch.
                        DataTable dt = (DataTable)Session["RequestGridData"];
                        for (Int16 i = 0; i <= dt.Rows.Count - 1; i++)
                        {
                            if (System.IO.File.Exists(dt.Rows[i]["FILEPATH"].ToString()) == true)
                            {
                                System.IO.File.Delete(dt.Rows[i]["FILEPATH"].ToString());
                            }
                        }
                        Session["RequestGridData"] = null;
                        AddDocument((DataTable)Session["RequestGridData"]);
                        GrdAttachments.ClientVisible = true;
                        UPFiles.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Adds one uploaded file to the session list. The path is checked first because it arrives
        /// from the client postback text, and rows pointing outside ~/Upload are dropped silently.
        /// A first file creates the table.
        /// </summary>
        private void AddFileToGrid(string FileName, string FilePath, string tempfilename, string filesize)
        {
            DataTable dtFile = new DataTable();
            try
            {
                string strExtn = "";
                DataRow drFile;
                if (!IsInUploadFolder(FilePath))
                {
                    return;
                }
                if ((DataTable)Session["RequestGridData"] == null)
                {
                    dtFile = GetImportFilesBlankTable();
                }
                else
                {
                    dtFile = (DataTable)Session["RequestGridData"];

                    //Checking the duplicates upload
                    for (Int16 i = 0; i <= dtFile.Rows.Count - 1; i++)
                    {
                        // Duplicates are matched on the exact, case-sensitive display name. The
                        // second copy's temporary file is deleted and no row is added. For
                        // example, uploading "a.pdf" twice keeps only the first queued copy.
                        if (dtFile.Rows[i]["FILENAME"].ToString() == FileName)
                        {
                            if (System.IO.File.Exists(FilePath) == true)
                            {
                                System.IO.File.Delete(FilePath);
                            }
                            return;
                        }
                    }
                }

                drFile = dtFile.NewRow();
                drFile["FILENAME"] = FileName;
                drFile["FILEPATH"] = FilePath;
                drFile["FILEQUEUEID"] = tempfilename;
                drFile["FILESIZE"] = filesize;
                // The icon is chosen from images\Folder\<ext>.png with the extension lower-cased,
                // else Others.png. For example, "Report.PDF" looks for pdf.png. A name with no
                // extension gives an empty string, and Substring(1) throws, so the catch reports
                // it and the file is not added.
                strExtn = System.IO.Path.GetExtension(FileName.ToLower(Common.getculture()));
                if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath(@"images\Folder\" + strExtn.Substring(1) + ".png")) == false)
                {
                    strExtn = "Others.png";
                }
                else
                {
                    strExtn = strExtn.Substring(1) + ".png";
                }
                drFile["ICON"] = strExtn;

                // FILEQUEUEID is the table's primary key, so adding a row with a queue id already
                // present throws a constraint error, which the catch reports.
                dtFile.Rows.Add(drFile);

                Session["RequestGridData"] = dtFile;
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Accepts a path only if, after full normalisation, it lies inside ~/Upload. A separator
        /// is appended to the base so a sibling such as "UploadOld" does not pass the prefix test.
        /// For example, "C:\site\Upload\..\web.config" normalises to "C:\site\web.config" and
        /// fails. Empty paths and paths GetFullPath rejects return false.
        /// </summary>
        private bool IsInUploadFolder(string filePath)
        {
            if (string.IsNullOrEmpty(filePath))
            {
                return false;
            }
            try
            {
                string baseDir = System.IO.Path.GetFullPath(Server.MapPath("~/Upload"));
                if (!baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                {
                    baseDir += System.IO.Path.DirectorySeparatorChar;
                }
                string fullPath = System.IO.Path.GetFullPath(filePath);
                return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Shape shared by every grid list: five untyped string columns, keyed on the per-upload
        /// GUID in FILEQUEUEID. BtnRemove_Click and RemoveImportFile use that key to find a row.
        /// </summary>
        private DataTable GetImportFilesBlankTable()
        {
            try
            {
                DataTable dt = new DataTable("IMPORTFILES");
                dt.Columns.Add(new DataColumn("ICON"));
                dt.Columns.Add(new DataColumn("FILEPATH"));
                dt.Columns.Add(new DataColumn("FILENAME"));
                dt.Columns.Add(new DataColumn("FILEQUEUEID"));
                dt.Columns.Add(new DataColumn("FILESIZE"));
                dt.PrimaryKey = new DataColumn[] { dt.Columns["FILEQUEUEID"] };
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Makes the given table the current list in Session, binds the grid to it and clears any
        /// selection. A null table is stored and bound as well, which is how CANCELUPLOAD empties
        /// the list.
        /// </summary>
        private void AddDocument(DataTable dtFile)
        {
            try
            {
                Session["RequestGridData"] = dtFile;
                GrdAttachments.DataSource = dtFile;
                GrdAttachments.DataBind();
                GrdAttachments.Selection.UnselectAll();

                ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new ShareIconTemplate();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Runs once for each file the upload control receives. The file is saved under ~/Upload
        /// with the name produced by Common.UploadName, and removal is scheduled through
        /// UploadingUtils with a delay argument of 60. The row is not added here: the client sends
        /// CallbackData back in an AttachFiles## postback.
        /// </summary>
        protected void Upload_FileUploadComplete(object sender, DevExpress.Web.FileUploadCompleteEventArgs e)
        {
            try
            {
                string strFileNamePath;

                string tempfile = Common.UploadName(e.UploadedFile.FileName);

                strFileNamePath = Server.MapPath("~/Upload/" + tempfile);

                e.UploadedFile.SaveAs(strFileNamePath);
                UploadingUtils.RemoveFileWithDelay(tempfile, strFileNamePath, 60);

                // Builds the record parsed in Page_Load: original name, server path, a fresh GUID
                // used as the queue id, and size in KB rounded to two places. For example, 1536
                // bytes gives "1.5 KB", with the decimal separator of the page culture, and the
                // record ends with "♠".
                e.CallbackData = e.UploadedFile.FileName + "|" + strFileNamePath + "|" + Guid.NewGuid().ToString() + "|" + Math.Round((decimal)e.UploadedFile.ContentLength / 1024, 2).ToString() + " KB♠";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// The clicked image button's CommandName carries the row's FILEQUEUEID. Only the session
        /// row is removed; the temporary file stays on disk. When the list becomes empty, the
        /// empty-grid look set in OnPreInit is restored.
        /// </summary>
        protected void BtnRemove_Click(object sender, ImageClickEventArgs e)
        {
            try
            {
                System.Web.UI.WebControls.ImageButton b = (System.Web.UI.WebControls.ImageButton)sender;
                RemoveImportFile(b.CommandName);
                GrdAttachments.DataSource = (DataTable)Session["RequestGridData"];
                GrdAttachments.DataBind();
                if (((DataTable)Session["RequestGridData"]).Rows.Count == 0)
                {
                    GrdAttachments.ControlStyle.BackColor = Color.White;
                    if (Request.UserAgent.IndexOf("Windows NT") > 0)
                    {
                        GrdAttachments.SettingsText.EmptyDataRow = Resources.Resource.RequestLink_DragDrop;
                    }
                    else
                    {
                        GrdAttachments.SettingsText.EmptyDataRow = " ";
                        divexpired.Attributes.Add("class", "hide");
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Finds the first row whose FILEQUEUEID equals the given id by walking the rows in order.
        /// AcceptChanges makes the deletion final, so Rows.Count drops at once and later index
        /// loops over the table do not meet a deleted row. An unknown id leaves the table
        /// unchanged.
        /// </summary>
        private void RemoveImportFile(string FileQueueID)
        {
            DataTable dtFile;
            dtFile = (DataTable)Session["RequestGridData"];

            try
            {
                int rowIndex = -1;
                int rowcount = 0;
                foreach (DataRow dtRow in dtFile.Rows)
                {
                    if (dtRow["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        rowIndex = rowcount;
                        break;
                    }
                    rowcount = rowcount + 1;
                }
                if (rowIndex >= 0)
                {
                    dtFile.Rows[rowIndex].Delete();
                    dtFile.AcceptChanges();
                    Session["RequestGridData"] = dtFile;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Supplies the session list whenever the grid binds itself, for example during its own
        /// callbacks, so rows survive requests. When the session list is null, the data source is
        /// left as it was.
        /// </summary>
        protected void GrdAttachments_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView g = (ASPxGridView)sender;
            if ((DataTable)Session["RequestGridData"] != null)
            {
                GrdAttachments.DataSource = (DataTable)Session["RequestGridData"];
                ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new ShareIconTemplate();
            }
        }

        /// <summary>
        /// Puts the full file name into the cell's title attribute so it appears as a tooltip on
        /// hover over the name cell.
        /// </summary>
        protected void GrdAttachments_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                if (e.DataColumn.FieldName == "FILENAME")
                {
                    e.Cell.Attributes["title"] = e.GetValue("FILENAME").ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Writes one history record per stored file through AddRequestLinkHistory. Sender details
        /// come from the text boxes when there is no password cookie for this token, otherwise from
        /// the ViewState copy of the PUBLICSHARE cookie. Blank values are saved as null.
        /// </summary>
        private void AddRequestHistory(string FILENAME)
        {
            try
            {
                JalraVex.MelranexRequestLink.RequestHistory objNR = new JalraVex.MelranexRequestLink.RequestHistory();
                objNR.TOKENID = Request.QueryString["tokenid"];
                objNR.FILENAME = FILENAME;
                if (Request.Cookies[Request.QueryString["tokenid"]] == null)
                {
                    if (txtName.Text.Trim() == "")
                    {
                        objNR.SENDER = null;
                    }
                    else
                    {
                        objNR.SENDER = txtName.Text.Trim();
                    }
                    if (txtEmail.Text.Trim() == "")
                    {
                        objNR.EMAIL = null;
                    }
                    else
                    {
                        objNR.EMAIL = txtEmail.Text.Trim();
                    }
                    if (txtCompany.Text.Trim() == "")
                    {
                        objNR.COMPANY = null;
                    }
                    else
                    {
                        objNR.COMPANY = txtCompany.Text.Trim();
                    }
                }
                else
                {
                    if (ViewState["ENAME"] == null || ViewState["ENAME"] == "")
                    {
                        objNR.SENDER = null;
                    }
                    else
                    {
                        objNR.SENDER = ViewState["ENAME"].ToString();
                    }
                    if (ViewState["EMAIL"] == null || ViewState["EMAIL"] == "")
                    {
                        objNR.EMAIL = null;
                    }
                    else
                    {
                        objNR.EMAIL = ViewState["EMAIL"].ToString();
                    }
                    if (ViewState["COMP"] == null || ViewState["COMP"] == "")
                    {
                        objNR.COMPANY = null;
                    }
                    else
                    {
                        objNR.COMPANY = ViewState["COMP"].ToString();
                    }
                }
                if (txtComments.Text.Trim() == "")
                {
                    objNR.COMMENTS = null;
                }
                else
                {
                    objNR.COMMENTS = txtComments.Text.Trim();
                }
                string varIPAddress = null;
                // The client address is the X-Forwarded-For header, taken as sent and possibly a
                // comma list of hops. Only when that header is absent does it fall back to
                // Common.GetIP4Address. City, region and country are always saved as null.
                varIPAddress = System.Web.HttpContext.Current.Request.ServerVariables["HTTP_X_FORWARDED_FOR"];
                if (string.IsNullOrEmpty(varIPAddress))
                {
                    varIPAddress = Common.GetIP4Address();
                }

                objNR.IPADDRESS = varIPAddress.ToString();

                objNR.CITY = null;
                objNR.REGION = null;
                objNR.COUNTRY = null;

                objNR.AddRequestLinkHistory(ref objNR);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Pushes the server-side text into the box through a client Init handler. This lets a
        /// password prefilled from the remembered cookie in OnPreInit appear in the browser.
        /// </summary>
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox t = sender as ASPxTextBox;
                t.ClientSideEvents.Init = "function(s, e) {s.SetText('" + t.Text + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Tells client script which gates the Session request for the token needs, as two letters:
        /// sender first, password second. For example, "TF" means sender details are needed but no
        /// password. A missing Session entry throws and yields "FF".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetOptions(string tokenid)
        {
            try
            {
                string tval = "";
                if (((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIRESENDER == true)
                {
                    tval = "T";
                }
                else
                {
                    tval = "F";
                }

                if (((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIREPASSWORD == true)
                {
                    tval = tval + "T";
                }
                else
                {
                    tval = tval + "F";
                }
                return tval;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "FF";
            }
        }

        /// <summary>
        /// Checks a typed password against the Session copy of the request. The literal strings
        /// "null" and "undefined" count as empty input from client script. It returns "T" on
        /// success, a resource message for empty or wrong input, and "F" on an exception.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string IsRequiredPwd(string pwd, bool remember, string tokenid)
        {
            try
            {
                if (pwd == "null" || pwd == "" || pwd == "undefined")
                {
                    return Resources.messages.A3;
                }

                if (((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).PASSWORD != pwd)
                {
                    return Resources.messages.A211;
                }
                if (remember == true)
                {
                    // With remember ticked, the password is encrypted into a cookie named after
                    // the token that lasts one year. OnPreInit decrypts and compares this cookie
                    // to skip the password gate on later visits.
                    HttpCookie MyCookie = new HttpCookie(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).TOKENID);
                    MyCookie.Values["PWD"] = GalbeRio.ModMain.EncryptString(pwd, "1m22vvv5");
                    MyCookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(MyCookie);
                }
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }

        /// <summary>
        /// Saves the sender's name, email and optional company to the request through
        /// UpdateRecipient before anything else. Name and email are required; the company may be
        /// empty. A null name throws on Trim and returns "F".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string IsRequiredRecipient(string Ename, string Email, string CompName, bool remember, string tokenid)
        {
            try
            {
                if (Ename == "null" || Ename.Trim() == "" || Ename == "undefined")
                {
                    return Resources.messages.A449;
                }
                if (Email == "null" || Email.Trim() == "" || Email == "undefined")
                {
                    return Resources.messages.A294;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).UpdateRecipient(Email, Ename, CompName);

                if (remember == true)
                {
                    // The PUBLICSHARE cookie keeps the three fields for one year. OnPreInit loads
                    // it into ViewState and the boxes for any link that requires sender details.
                    HttpCookie MyCookie = new HttpCookie("PUBLICSHARE");
                    MyCookie.Values["ENAME"] = Ename;
                    MyCookie.Values["EMAIL"] = Email;
                    MyCookie.Values["COMP"] = CompName;
                    MyCookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(MyCookie);
                }
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }

        /// <summary>
        /// Combined gate for links that need both sender details and a password. Checks run in this
        /// order: name, email, empty password, wrong password. The recipient is updated only after
        /// the password matches. Exceptions return "ERROR" here rather than "F".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string CheckBothOptions(string Ename, string Email, string CompName, string pwd, bool remember, string tokenid)
        {
            try
            {
                if (Ename == "null" || Ename.Trim() == "" || Ename == "undefined")
                {
                    return Resources.messages.A449;
                }
                if (Email == "null" || Email.Trim() == "" || Email == "undefined")
                {
                    return Resources.messages.A294;
                }
                if (pwd == "null" || pwd == "" || pwd == "undefined")
                {
                    return Resources.messages.A3;
                }

                if (((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).PASSWORD != pwd)
                {
                    return Resources.messages.A211;
                }
                ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).UpdateRecipient(Email, Ename, CompName);

                if (remember == true)
                {
                    // Remembering writes both cookies at once, the token-named password cookie and
                    // the shared PUBLICSHARE sender cookie, each lasting one year.
                    HttpCookie PWDCookie = new HttpCookie(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[tokenid]).TOKENID);
                    PWDCookie.Values["PWD"] = GalbeRio.ModMain.EncryptString(pwd, "1m22vvv5");
                    PWDCookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(PWDCookie);

                    HttpCookie SENDERCookie = new HttpCookie("PUBLICSHARE");
                    SENDERCookie.Values["ENAME"] = Ename;
                    SENDERCookie.Values["EMAIL"] = Email;
                    SENDERCookie.Values["COMP"] = CompName;
                    SENDERCookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(SENDERCookie);
                }
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "ERROR";
            }
        }

        /// <summary>
        /// The STARTUPLOAD## callback stores every queued file into the destination folder, then
        /// queues notification emails. e.Result is set to "SUCCESS" only after all of that
        /// finishes. An exception anywhere leaves Result unset, and the finally block still closes
        /// the connection.
        /// </summary>
        protected void cbMain_Callback(object source, CallbackEventArgs e)
        {
            try
            {
                if (e.Parameter == "STARTUPLOAD##")
                {
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    try
                    {

                    string DstFolderId = "";

                    // These six lists describe stored-procedure parameters by position. Entry n of
                    // names, values, field types, SQL types and sizes belongs to one parameter, so
                    // every Add must keep them aligned. objValue receives what the procedure hands
                    // back.
                    ArrayList fieldNames = new ArrayList();
                    ArrayList fieldValues = new ArrayList();
                    ArrayList fieldTypes = new ArrayList();
                    ArrayList objValue = new ArrayList();
                    ArrayList arrDataType = new ArrayList();
                    ArrayList arrSize = new ArrayList();

                    // When the configured destination folder no longer exists, CREATEFOLDERPATH
                    // builds it from the request's LOCATIONPATH plus a trailing backslash, owned
                    // by the request's creator. Its new id is read from objValue[0]. The lists are
                    // cleared so the per-file loop starts empty.
                    if (Common.IsFileFolderExist(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).DESTFOLDERID) == false)
                    {
                        fieldNames.Add("FOLDERPATH");
                        fieldValues.Add(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).LOCATIONPATH + "\\");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(255);

                        fieldNames.Add("FOLDERID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("UID");
                        fieldValues.Add(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).CREATEDBY);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(6);

                        fieldNames.Add("FOLDERIDPATH");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(3);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("PROPROPERTYIDS");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(10);

                        fieldNames.Add("PROPROPERTYVALS");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(10);

                        fieldNames.Add("PROFID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(6);
                        objDB.storeProcedureNonQuery("CREATEFOLDERPATH", fieldNames, fieldValues, fieldTypes, ref objValue, arrDataType, arrSize);
                        DstFolderId = objValue[0].ToString();

                        fieldNames.Clear();
                        fieldValues.Clear();
                        fieldTypes.Clear();
                        objValue.Clear();
                        arrDataType.Clear();
                        arrSize.Clear();
                    }
                    else
                    {
                        DstFolderId = ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).DESTFOLDERID;
                    }

                    // Security, audit and profile settings of the destination folder. The loop
                    // reads Rows[0], so a folder with no FOLDERSTRUCTURE row makes the first file
                    // throw before anything is stored.
                    DataTable dtFolderStructure = objDB.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + DstFolderId + "'");

                    // Folder property values marked as inherited. They seed PROPERTYIDS and
                    // PROPERTYVALS for every file below.
                    DataTable dtProPro = objDB.cmdDataTable("SELECT FP.PROPERTYID, FP.PROPERTYVALUE FROM FOLDERPROPERTIES FP INNER JOIN PROPERTIES PR ON PR.PROPERTYID=FP.PROPERTYID WHERE FP.FOLDERID='" + DstFolderId + "' AND PR.INHERITED=1;");

                    DataTable dtFile = (DataTable)Session["RequestGridData"];

                    for (Int16 i = 0; i <= dtFile.Rows.Count - 1; i++)
                    {
                        // A result of "-1" from ISDUPLICATEBYNAME gives FILE_STATUS NEWFILE. Any
                        // other result gives KEEPBOTH, so a name clash stores the file beside the
                        // existing one rather than replacing it. Only the file-name part of
                        // FILENAME is checked.
                        string FileExists = Convert.ToString(objDB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString()).Replace("'", "''") + "','" + DstFolderId + "',0 )"));
                        fieldNames.Add("OPERATION");
                        fieldValues.Add("REQLINK");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(10);

                        fieldNames.Add("FILE_STATUS");
                        if (FileExists == "-1")
                            fieldValues.Add("NEWFILE");
                        else
                            fieldValues.Add("KEEPBOTH");

                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(10);

                        fieldNames.Add("SRCFLID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("FID");
                        fieldValues.Add(DstFolderId);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("FNAME");
                        fieldValues.Add(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString()));
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(255);

                        fieldNames.Add("FDESC");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(0);

                        fieldNames.Add("UID");
                        fieldValues.Add(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).CREATEDBY);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(6);

                        fieldNames.Add("VERNOTE");
                        fieldValues.Add(Resources.Resource.Original_file);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(255);

                        // A 120 by 160 thumbnail is made only for extensions
                        // Common.CanOpenbyGDPictureViewer accepts. The same call reports the page
                        // count through numberOfPages. The parameter size is the thumbnail's byte
                        // length, or 0 when there is none.
                        fieldNames.Add("THUMBNAIL");
                        double thumbnailSize = 0;
                        int? numberOfPages = 0;
                        if (Common.CanOpenbyGDPictureViewer(System.IO.Path.GetExtension(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString()))))
                        {
                            byte[] reduced = Common.CreateThumbnailNew(dtFile.Rows[i]["FILEPATH"].ToString(), 120, 160, ref numberOfPages, 1);
                            if (reduced != null)
                            {
                                fieldValues.Add(reduced);
                                if ((object)reduced != System.DBNull.Value)
                                {
                                    thumbnailSize = reduced.Length;
                                }
                                else
                                {
                                    thumbnailSize = 0;
                                }
                            }
                            else
                            {
                                fieldValues.Add(System.DBNull.Value);
                                thumbnailSize = 0;
                            }
                        }
                        else
                        {
                            fieldValues.Add(System.DBNull.Value);
                            thumbnailSize = 0;
                        }

                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarBinary);
                        arrSize.Add(thumbnailSize);

                        fieldNames.Add("NOTES");
                        string uploadedby = "";
                        if (Request.Cookies[Request.QueryString["tokenid"]] == null)
                        {
                            if (txtName.Text.Trim() == "")
                            {
                                uploadedby = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                uploadedby = txtName.Text.Trim();
                            }
                            if (txtEmail.Text.Trim() != "")
                            {
                                uploadedby = uploadedby + "<" + txtEmail.Text.Trim() + ">";
                            }
                        }
                        else
                        {
                            if (ViewState["ENAME"] == null || ViewState["ENAME"] == "")
                            {
                                uploadedby = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                uploadedby = ViewState["ENAME"].ToString();
                            }

                            if (ViewState["EMAIL"] != null && ViewState["EMAIL"] != "")
                            {
                                uploadedby = uploadedby + "<" + ViewState["EMAIL"].ToString() + ">";
                            }
                        }

                        if (txtComments.Text.Trim() != "")
                        {
                            fieldValues.Add(uploadedby + "♠" + txtComments.Text.Trim());
                            arrSize.Add((uploadedby + "♠" + txtComments.Text.Trim()).Length);
                        }
                        else
                        {
                            fieldValues.Add(uploadedby + "♠");
                            arrSize.Add((uploadedby + "♠").Length);
                        }
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);

                        fieldNames.Add("LINKTO");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        // numberOfPages starts at 0 and stays 0 for files without a thumbnail. It
                        // is sent as null only when the thumbnail routine sets it to null.
                        fieldNames.Add("PAGECOUNT");
                        if (numberOfPages == null)
                        {
                            fieldValues.Add(System.DBNull.Value);
                        }
                        else
                        {
                            fieldValues.Add(numberOfPages);
                        }

                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Int);
                        arrSize.Add(4);

                        // The OCR flag depends on the upper-cased extension: .PDF gives Import,
                        // .TIF or .TIFF gives NotdoOCRImport, and anything else gives
                        // OtherThanPDF.
                        fieldNames.Add("OCRFLAG");
                        if (System.IO.Path.GetExtension(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString())).ToUpper(Common.getculture()) == ".PDF")
                        {
                            fieldValues.Add(OCR.Import);
                        }
                        else if (System.IO.Path.GetExtension(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString())).ToUpper(Common.getculture()) == ".TIF" || System.IO.Path.GetExtension(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString())).ToUpper(Common.getculture()) == ".TIFF")
                        {
                            fieldValues.Add(OCR.NotdoOCRImport);
                        }
                        else
                        {
                            fieldValues.Add(OCR.OtherThanPDF);
                        }
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.SmallInt);
                        arrSize.Add(2);

                        fieldNames.Add("SECTIONID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("SEID");
                        fieldValues.Add(dtFolderStructure.Rows[0]["SECURITYID"].ToString());
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        // The file takes the folder's audit id only when AUDITINHERIT is set and
                        // true. A null or false flag gives the fixed id "AT00000001".
                        fieldNames.Add("ATID");
                        if (dtFolderStructure.Rows[0]["AUDITINHERIT"] == System.DBNull.Value)
                        {
                            fieldValues.Add("AT00000001");
                        }
                        else
                        {
                            if (Convert.ToBoolean(dtFolderStructure.Rows[0]["AUDITINHERIT"]))
                            {
                                fieldValues.Add(dtFolderStructure.Rows[0]["AUDITID"].ToString());
                            }
                            else
                            {
                                fieldValues.Add("AT00000001");
                            }
                        }
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("USERPROFILEDECISION");
                        fieldValues.Add("1");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("PROFILEID");
                        // GetProfileID returns the folder's default profile, or "PF0001" when that
                        // lookup fails. The profile's property list is then loaded to decide which
                        // properties the new file receives.
                        string ProfileId = GetProfileID(DstFolderId);
                        fieldValues.Add(ProfileId);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(6);


                        DataTable dtProp = objDB.cmdDataTable("SELECT PP.PROFILEID,PP.PROPERTYID,PP.REQUIREDFIELD,PP.DEFAULTVALUE,PR.DATATYPE,PR.PROPERTYFLAG,PR.DYNAMIC_TAGS  FROM PROFILEPROPERTIES PP INNER JOIN  PROPERTIES PR ON PR.PROPERTYID=PP.PROPERTYID WHERE PP.PROFILEID='" + ProfileId + "'");

                        // Property ids are gathered only when the folder has inherited properties.
                        // The order is: inherited ones that the profile also lists, then profile
                        // properties with a default value, then dynamic properties (PROPERTYFLAG
                        // 3) whose evaluated value is not empty. They are joined by commas with a
                        // trailing comma, for example "P1,P2,". Otherwise null is sent.
                        fieldNames.Add("PROPERTYIDS");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        if (dtProPro.Rows.Count > 0)
                        {
                            string strProppertyIds = "";
                            foreach (DataRow dr in dtProPro.Rows)
                            {
                                if (dtProp.Select("PROPERTYID='" + dr["PROPERTYID"].ToString() + "'").Length > 0)
                                {
                                    if (strProppertyIds == "")
                                    {
                                        strProppertyIds = dr["PROPERTYID"].ToString();
                                    }
                                    else
                                    {
                                        strProppertyIds = strProppertyIds + "," + dr["PROPERTYID"].ToString();
                                    }
                                }
                            }

                            DataRow[] defaultDrs = dtProp.Select("DEFAULTVALUE IS NOT NULL");
                            if (defaultDrs.Length > 0)
                            {
                                foreach (DataRow dddr in defaultDrs)
                                {
                                    if (strProppertyIds == "")
                                    {
                                        strProppertyIds = dddr["PROPERTYID"].ToString();
                                    }
                                    else
                                    {
                                        strProppertyIds = strProppertyIds + "," + dddr["PROPERTYID"].ToString();
                                    }
                                }
                            }
                            //Dynamic
                            DataRow[] dynamicDrs = dtProp.Select("PROPERTYFLAG=3");

                            ClsProfile objClsProfile = new ClsProfile();
                            if (dynamicDrs.Length > 0)
                            {
                                foreach (DataRow ddr in dynamicDrs)
                                {
                                    string dValue = objClsProfile.Evaluate_Dynamic_Index(ddr["DYNAMIC_TAGS"].ToString(), ddr["DATATYPE"].ToString(), ddr["PROPERTYID"].ToString(), dtProp);

                                    if (dValue != "")
                                    {
                                        if (strProppertyIds == "")
                                        {
                                            strProppertyIds = ddr["PROPERTYID"].ToString();
                                        }
                                        else
                                        {
                                            strProppertyIds = strProppertyIds + "," + ddr["PROPERTYID"].ToString();
                                        }
                                    }
                                }
                            }
                            objClsProfile.Dispose();

                            if (strProppertyIds != "")
                            {
                                strProppertyIds = strProppertyIds + ",";
                            }
                            arrSize.Add(1000);
                            if (strProppertyIds == "")
                            {
                                fieldValues.Add(System.DBNull.Value);
                            }
                            else
                            {
                                fieldValues.Add(strProppertyIds);
                            }
                        }
                        else
                        {
                            arrSize.Add(1000);
                            fieldValues.Add(System.DBNull.Value);
                        }

                        // Values are gathered in the same three passes and the same order as the
                        // ids, joined by "♠" with a trailing "♠". For example, "Sales♠2024♠". Each
                        // dynamic value is evaluated again here through a second ClsProfile
                        // instance.
                        fieldNames.Add("PROPERTYVALS");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        string strProppertyVals = "";
                        if (dtProPro.Rows.Count > 0)
                        {
                            foreach (DataRow dr in dtProPro.Rows)
                            {
                                if (dtProp.Select("PROPERTYID='" + dr["PROPERTYID"].ToString() + "'").Length > 0)
                                {
                                    if (strProppertyVals == "")
                                    {
                                        strProppertyVals = dr["PROPERTYVALUE"].ToString();
                                    }
                                    else
                                    {
                                        strProppertyVals = strProppertyVals + "♠" + dr["PROPERTYVALUE"].ToString();
                                    }
                                }
                            }
                        }
                        DataRow[] defaultDrsValues = dtProp.Select("DEFAULTVALUE IS NOT NULL");
                        if (defaultDrsValues.Length > 0)
                        {
                            foreach (DataRow ddddr in defaultDrsValues)
                            {
                                if (strProppertyVals == "")
                                {
                                    strProppertyVals = ddddr["DEFAULTVALUE"].ToString();
                                }
                                else
                                {
                                    strProppertyVals = strProppertyVals + "♠" + ddddr["DEFAULTVALUE"].ToString();
                                }
                            }

                        }
                        DataRow[] dynamicDrsValues = dtProp.Select("PROPERTYFLAG=3");
                        ClsProfile objClsProfileValues = new ClsProfile();
                        if (dynamicDrsValues.Length > 0)
                        {
                            foreach (DataRow ddddr in dynamicDrsValues)
                            {
                                string dValue = objClsProfileValues.Evaluate_Dynamic_Index(ddddr["DYNAMIC_TAGS"].ToString(), ddddr["DATATYPE"].ToString(), ddddr["PROPERTYID"].ToString(), dtProp);
                                if (dValue != "")
                                {
                                    if (strProppertyVals == "")
                                    {

                                        strProppertyVals = dValue;
                                    }
                                    else
                                    {

                                        strProppertyVals = strProppertyVals + "♠" + dValue;
                                    }
                                }
                            }
                        }
                        if (strProppertyVals != "")
                        {
                            strProppertyVals = strProppertyVals + "♠";
                            arrSize.Add(1000);
                            fieldValues.Add(strProppertyVals);
                        }
                        else
                        {
                            arrSize.Add(1000);
                            fieldValues.Add(System.DBNull.Value);
                        }

                        fieldNames.Add("CREATEDDATE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.DateTime);
                        arrSize.Add(8);

                        fieldNames.Add("MODIFIEDDATE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.DateTime);
                        arrSize.Add(8);

                        fieldNames.Add("ACCESSEDDATE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.DateTime);
                        arrSize.Add(8);

                        fieldNames.Add("FILEID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(3);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        // The whole temporary file is read into memory and sent as the document
                        // body. Its byte length becomes both the DOCUMENT parameter size and
                        // FSIZE, and a null read gives 0 for both.
                        byte[] data = null;
                        data = Common.GetBytesFromFile(dtFile.Rows[i]["FILEPATH"].ToString());
                        fieldNames.Add("DOCUMENT");
                        fieldValues.Add(data);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarBinary);
                        long FileSize = 0;
                        if (data != null)
                        {
                            FileSize = data.Length;
                        }
                        else
                        {
                            FileSize = 0;
                        }
                        arrSize.Add(FileSize);

                        fieldNames.Add("FSIZE");
                        fieldValues.Add(FileSize);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Float);
                        arrSize.Add(8);

                        fieldNames.Add("DOCUMENTTYPE");
                        fieldValues.Add("0");
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(1);

                        fieldNames.Add("BASEDATE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.DateTime);
                        arrSize.Add(8);

                        fieldNames.Add("DISPOSITIONDATE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.DateTime);
                        arrSize.Add(8);

                        fieldNames.Add("SERIESID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        fieldNames.Add("CUSTFIELDIDS");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(1000);

                        fieldNames.Add("CUSTFIElDVALUES");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(1000);

                        fieldNames.Add("HOLDTYPE");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(0);

                        fieldNames.Add("HOLDREASON");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(0);

                        fieldNames.Add("VOLUME");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Float);
                        arrSize.Add(0);

                        fieldNames.Add("FLAGID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Int);
                        arrSize.Add(4);

                        fieldNames.Add("WFID");
                        fieldValues.Add(System.DBNull.Value);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(10);

                        byte[] HashCode;
                        string hextension = "";
                        // For .MSG and .EML files the hash is taken over the message id returned
                        // by Common.GetMsgId rather than over the raw bytes. Every other file is
                        // hashed over its full content.
                        fieldNames.Add("HASHCODEB");
                        hextension = System.IO.Path.GetExtension(System.IO.Path.GetExtension(dtFile.Rows[i]["FILENAME"].ToString())).ToUpper(Common.getculture());
                        if (hextension == ".MSG" || hextension == ".EML")
                        {
                            string Emailmsg = Common.GetMsgId(data, hextension);
                            HashCode = GalbeRio.ModMain.GetHash(ref Emailmsg);
                        }
                        else
                        {
                            HashCode = GalbeRio.ModMain.GetHash(ref data);
                        }
                        fieldValues.Add(HashCode);
                        fieldTypes.Add(1);
                        arrDataType.Add(System.Data.SqlDbType.Binary);
                        arrSize.Add(8);
                        // NEWFILE inserts the file. objValue[0] holds the new file id, which is
                        // kept in Session together with the stored name as the last file added.
                        objDB.storeProcedureNonQuery("NEWFILE", fieldNames, fieldValues, fieldTypes, ref objValue, arrDataType, arrSize);

                        System.Web.HttpContext.Current.Session["LASTMAXFILEID"] = objValue[0].ToString();
                        System.Web.HttpContext.Current.Session["LASTMAXFILENAME"] = System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString());
                        // The lists must be cleared after each file, or the next file's parameters
                        // would be appended behind this one's and fall out of position.
                        fieldNames.Clear();
                        fieldValues.Clear();
                        fieldTypes.Clear();
                        objValue.Clear();
                        arrDataType.Clear();
                        arrSize.Clear();

                        // The temporary copy is deleted only after NEWFILE returns. A failure
                        // earlier in the loop leaves this and later files in ~/Upload.
                        if (System.IO.File.Exists(dtFile.Rows[i]["FILEPATH"].ToString()) == true)
                        {
                            System.IO.File.Delete(dtFile.Rows[i]["FILEPATH"].ToString());
                        }

                        //Updating Visits (Reports)
                        AddRequestHistory(dtFile.Rows[i]["FILENAME"].ToString());
                    }

                    if (((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).NOTIFYUSERS != "")
                    {
                        int kPort = System.Web.HttpContext.Current.Request.Url.Port;
                        string sPort = kPort.ToString();
                        string sHost = System.Web.HttpContext.Current.Request.Url.Scheme;
                        string urlAdds = "";
                        if (sPort.ToString() != "80" && sHost == "http")
                            urlAdds = ":" + sPort.ToString();
                        else if (sPort != "443" && sHost == "https")
                            urlAdds = ":" + sPort.ToString();
                        else
                            urlAdds = string.Empty;
                        string StrURL = System.String.Format("{0}://{1}{2}{3}", HttpContext.Current.Request.Url.Scheme, HttpContext.Current.Request.Url.Host,
                                                                     urlAdds, System.Web.HttpContext.Current.Request.ApplicationPath);
                        if (!StrURL.EndsWith("/"))
                            StrURL += "/";

                        StrURL = StrURL + "main.aspx?DSTID=" + DstFolderId;

                        // The body is a string.Format template. The code fills {0} with the
                        // recipient's full name, {1} with sender info, {2} with the comment, {3}
                        // with the location path, {4} with the file list and {5} with the link.
                        // Only {2} to {5} appear in the markup written here.
                        string EmailBody = "<html><body><table><tr style=width=500px;><td><Font style=\"font-family: verdana; font-size: 9.5pt;color: black\">" + Resources.Resource.RequestLink_notify0 + "<BR></BR><BR></BR>";
                        EmailBody = EmailBody + Resources.Resource.RequestLink_notify1 + "<BR></BR><BR></BR><strong>" + Resources.Resource.RequestLink_notify2 + "</strong><BR>{2}<BR></BR><BR></BR><strong>" + Resources.Resource.RequestLink_notify3 + "</strong><BR> <a href='{5}'>{3}</a><BR></BR><BR></BR><strong>" + Resources.Resource.RequestLink_notify4 + "</strong>{4}<BR></BR><BR></BR><BR><BR><BR><BR>";
                        EmailBody = EmailBody + "<hr align=Left width=100% size=1 style=\"height:0; border-top:1px solid #cccccc;\"><table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 7.5pt;color: black\"><tr ><td><em>Document Management Software by</em> <span style=\"font-family: verdana; font-size: 7.5pt;color: #2E75B6\"><em><a href=\"http://www.filekeeper.example\"><span style=\"color: #ff0000\">File</span><span style=\"color: #000000\">Keeper</span></a></em></span></td></tr></table></em></font></td></tr></table></body></html>";

                        string strName = "";
                        if (Request.Cookies[Request.QueryString["tokenid"]] == null)
                        {
                            if (txtName.Text.Trim() == "")
                            {
                                strName = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                strName = txtName.Text.Trim();
                            }
                        }
                        else
                        {
                            if (ViewState["ENAME"] == null || ViewState["ENAME"] == "")
                            {
                                strName = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                strName = ViewState["ENAME"].ToString();
                            }
                        }
                        string senderInfo = "";
                        if (Request.Cookies[Request.QueryString["tokenid"]] == null)
                        {
                            if (txtName.Text.Trim() == "")
                            {
                                senderInfo = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                senderInfo = HttpUtility.HtmlEncode(txtName.Text.Trim());
                            }
                            if (txtEmail.Text.Trim() != "")
                            {
                                senderInfo = senderInfo + "&lt;" + HttpUtility.HtmlEncode(txtEmail.Text.Trim()) + "&gt;";
                            }
                            if (txtCompany.Text.Trim() != "")
                            {
                                senderInfo = senderInfo + " (" + HttpUtility.HtmlEncode(txtCompany.Text.Trim()) + ")";
                            }
                        }
                        else
                        {
                            if (ViewState["ENAME"] == null || ViewState["ENAME"] == "")
                            {
                                senderInfo = Resources.Resource.Anonymous;
                            }
                            else
                            {
                                senderInfo = HttpUtility.HtmlEncode(ViewState["ENAME"].ToString());
                            }
                            if (ViewState["EMAIL"] != null && ViewState["EMAIL"] != "")
                            {
                                senderInfo = senderInfo + " &lt;" + HttpUtility.HtmlEncode(ViewState["EMAIL"].ToString()) + "&gt;";
                            }
                            if (ViewState["COMP"] != null && ViewState["COMP"] != "")
                            {
                                if (senderInfo != "")
                                {
                                    senderInfo = senderInfo + " (" + HttpUtility.HtmlEncode(ViewState["COMP"].ToString()) + ")";
                                }
                                else
                                {
                                    senderInfo = HttpUtility.HtmlEncode(ViewState["COMP"].ToString()) + " ";
                                }
                            }
                        }

                        // Builds an HTML bullet list of every stored file name, encoded, from the
                        // same session table used in the loop above.
                        string fileNames = "<ul style='line-height:25px;margin-top:0px;'>";
                        for (Int16 i = 0; i <= dtFile.Rows.Count - 1; i++)
                        {
                            fileNames = fileNames + "<li>" + HttpUtility.HtmlEncode(System.IO.Path.GetFileName(dtFile.Rows[i]["FILENAME"].ToString())) + "</li>";
                        }
                        fileNames = fileNames + "</ul>";

                        string NotifyUserIds = ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).NOTIFYUSERS;
                        // WF_GETUSERIDS expands the stored notify list into a comma-separated list
                        // of user ids. Each user that has an email address gets one message placed
                        // in ADDEMAILALERTQUEUE; nothing is sent directly from here. A user id
                        // with no USERMASTER row throws on Rows[0].
                        foreach (string UserId in ((string)objDB.cmdExecuteScalar("SELECT DBO.WF_GETUSERIDS('" + NotifyUserIds + "',NULL,NULL)")).Split(',').ToList())
                        {
                            DataTable dtUser = objDB.cmdDataTable("SELECT U.EMAIL,FULLNAME FROM USERMASTER U WHERE U.USERID='" + UserId + "'");
                            if (dtUser.Rows[0]["EMAIL"] != System.DBNull.Value)
                            {
                                fieldNames.Add("EMAILALERTID");
                                fieldValues.Add(Guid.NewGuid());
                                fieldNames.Add("EMAILFROM");
                                fieldValues.Add(clsAppSetting.EmailSetting.SenderEmail);
                                fieldNames.Add("EMAILTO");
                                fieldValues.Add(dtUser.Rows[0]["EMAIL"].ToString());
                                fieldNames.Add("EMAILCC");
                                fieldValues.Add(System.DBNull.Value);
                                fieldNames.Add("EMAILBCC");
                                fieldValues.Add(System.DBNull.Value);
                                fieldNames.Add("EMAILSUBJECT");
                                fieldValues.Add(string.Format(Resources.Resource.RequestSubject, strName, System.IO.Path.GetFileName(((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).LOCATIONPATH)));
                                fieldNames.Add("EMAILBODY");
                                fieldValues.Add(string.Format(EmailBody, dtUser.Rows[0]["FULLNAME"].ToString(), senderInfo, HttpUtility.HtmlEncode(txtComments.Text.Trim()).Replace(System.Environment.NewLine, "<BR>").Replace("\n", "<BR>"), ((JalraVex.MelranexRequestLink.RequestLink)System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]]).LOCATIONPATH, fileNames, StrURL));
                                fieldNames.Add("ATTACHFILEID");
                                fieldValues.Add(System.DBNull.Value);
                                objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", fieldNames, fieldValues);

                                dtFile.Dispose();
                                fieldNames.Clear();
                                fieldValues.Clear();
                            }
                        }
                    }
                    // Reached only after every file is stored and every notification is queued. An
                    // exception before this leaves the callback result empty.
                    e.Result = "SUCCESS";
                    }
                    finally
                    {
                    objDB.closeConnection();
                    objDB.Dispose();
                    }
                }
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Looks up the folder's profiles through the GETALL procedure with interface id 20 and the
        /// fixed user "UR0000", then keeps the rows flagged DEFAULTPROFILE = 1. Any failure,
        /// including no default row making det[0] throw, returns "PF0001".
        /// </summary>
        private string GetProfileID(string FolderId)
        {
            try
            {
                ArrayList arrFields = new ArrayList();
                ArrayList arrValues = new ArrayList();
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                string userId = "UR0000";
                arrFields.Clear();
                arrValues.Clear();
                arrFields.Add("INTID");
                arrValues.Add(20);
                arrFields.Add("FID");
                arrValues.Add(FolderId);
                arrFields.Add("UID");
                arrValues.Add(userId);
                DataRow[] det = objDB.storeProcedureDataTable("GETALL", arrFields, arrValues, null).Select("DEFAULTPROFILE = 1");
                objDB.Dispose();
                return det[0]["PROFILEID"].ToString();

            }
            catch
            {
                return "PF0001";
            }

        }

        /// <summary>
        /// Works only when files are queued; a null list throws here. The typed address must equal
        /// one of the request's addresses exactly, with comma-separated rows split into parts. The
        /// code is sent only on a match, but the page moves to the code panel either way.
        /// </summary>
        protected void btnSendOTP_Click(object sender, EventArgs e)
        {
            if (((DataTable)System.Web.HttpContext.Current.Session["RequestGridData"]).Rows.Count != 0)
            {
                string tokenId = Request.QueryString["tokenid"].ToString();
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable dt = objDB.cmdDataTable("SELECT EMAILEDTO FROM REQUEST_EMAILEDTO WHERE TOKENID= '" + tokenId.Replace("'", "''") + "'");


                List<string> emailList = new List<string>();//Fetch the emails whos will be having the download access...

                //Fetching the email's to which this request has been mailed to... the logged recipient email has to match with it
                foreach (DataRow dr in dt.Rows)
                {
                    if (dr["EMAILEDTO"].ToString().Contains(','))
                    {
                        emailList.AddRange(dr["EMAILEDTO"].ToString().Split(','));
                    }
                    else
                    {
                        emailList.Add(dr["EMAILEDTO"].ToString());
                    }
                }


                //Once this matches it will fetch the email, generate OTP  and send to the corresponding email 
                //(Till the time the recipient is not logined, and OTP not verified,he/she cant download or upload files)
                if (emailList.Count != 0)
                {
                    if (emailList.Contains(txtEmail1.Text))
                    {
                        Session["2FAEmail_" + tokenId] = txtEmail1.Text;
                        GenerateandSendOTP(tokenId, txtEmail1.Text);
                    }
                    pnlEmail.Visible = false;
                    revEmail.Enabled = false;

                    pnlOtpVerification.Visible = true;
                    revOTP.Enabled = true;

                    btnUploadRight.Visible = false;

                    pnlRecipientInfo.Visible = false;
                    chkRemember.Visible = false;
                }
                objDB.closeConnection();
                objDB.Dispose();
            }

        }


        /// <summary>
        /// Creates a six-digit code from four random bytes. The unsigned value modulo 900000, plus
        /// 100000, always lands between 100000 and 999999. For example, 1234567 gives 334567, and
        /// the code is 434567. The code expires ten minutes from now, in server local time.
        /// </summary>
        private void GenerateandSendOTP(string sharelnkToken, string email)
        {
            //Code for Generating the OTP
            byte[] otpBytes = new byte[4];
            using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
            {
                rng.GetBytes(otpBytes);
            }
            string otp = (100000 + BitConverter.ToUInt32(otpBytes, 0) % 900000).ToString();
            DateTime otpExpiry = DateTime.Now.AddMinutes(10);

            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            DataTable dt = objDB.cmdDataTable("SELECT EMAILEDTO FROM REQUEST_EMAILEDTO WHERE TOKENID= '" + sharelnkToken.Replace("'", "''") + "'");

            //Saving the generated Otp into db...
            foreach (DataRow dr in dt.Rows)
            {
                // Matches by substring, so an address inside a comma-separated row also matches.
                // The session is set to the full stored row value, which is the exact key
                // VerifyOTP later uses in its WHERE clause.
                if (dr["EMAILEDTO"].ToString().Contains(email))
                {
                    objDB.cmdExecuteNonQuery("UPDATE REQUEST_EMAILEDTO SET TWOFAOTP = '" + otp + "', OTPEXPIRY = '" + otpExpiry.ToString("yyyy-MM-dd HH:mm:ss") + "' WHERE TOKENID = '" + sharelnkToken.Replace("'", "''") + "' AND EMAILEDTO = '" + dr["EMAILEDTO"].ToString().Replace("'", "''") + "'");
                    Session["2FAEmail_" + sharelnkToken] = dr["EMAILEDTO"].ToString();
                }
            }

            ArrayList fieldNames;
            ArrayList fieldValues;

            fieldNames = new ArrayList();
            fieldValues = new ArrayList();


            fieldNames.Add("VCODE");
            fieldValues.Add(otp);
            fieldNames.Add("EMAIL");
            fieldValues.Add(email);
            fieldNames.Add("FROM");
            fieldValues.Add("RL");

            // The code is emailed by the SEND_2FACODEBYEMAIL procedure, with the source marked
            // "RL". It goes to the address passed in, not to the stored row text.
            objDB.storeProcedureNonQuery("SEND_2FACODEBYEMAIL", fieldNames, fieldValues);

            objDB.closeConnection();
            objDB.Dispose();
        }


        /// <summary>
        /// Checks a typed code for the address saved in Session, but only while files are queued;
        /// with none queued it returns "FAILURE" and leaves the stored code untouched. Possible
        /// results are "SUCCESS", "FAILURE", "OTP record not found.", "OTP has expired.", "Invalid
        /// OTP." and "Error verifying OTP.".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string VerifyOTP(string otp, string token)
        {
            try
            {
                if (((DataTable)System.Web.HttpContext.Current.Session["RequestGridData"]).Rows.Count != 0)
                {
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    string email = System.Web.HttpContext.Current.Session["2FAEmail_" + token]?.ToString();

                    var result = objDB.cmdDataTable("SELECT TWOFAOTP, OTPEXPIRY FROM REQUEST_EMAILEDTO WHERE TOKENID='" + token.Replace("'", "''") + "' AND EMAILEDTO = '" + (email ?? "").Replace("'", "''") + "'");

                    if (result.Rows.Count == 0)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                        return "OTP record not found.";
                    }

                    string savedOtp = result.Rows[0]["TWOFAOTP"].ToString();
                    // A code that was already cleared is read as DBNull, which makes this
                    // conversion throw, so the catch answers "Error verifying OTP.".
                    DateTime otpExpiry = Convert.ToDateTime(result.Rows[0]["OTPEXPIRY"]);

                    // Compares against local time, matching how GenerateandSendOTP wrote the
                    // expiry. A code ten minutes and one second old is refused.
                    if (DateTime.Now > otpExpiry)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                        return "OTP has expired.";
                    }

                    if (otp != savedOtp)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                        return "Invalid OTP.";
                    }

                    //If OTP is Correct clear Off the OTP data from records...
                    objDB.cmdExecuteNonQuery("UPDATE REQUEST_EMAILEDTO SET TWOFAOTP = NULL , OTPEXPIRY = NULL WHERE TOKENID = '" + token.Replace("'", "''") + "' AND EMAILEDTO = '" + (email ?? "").Replace("'", "''") + "'");

                    //Clear On url direct gaining unauthorized access...
                    System.Web.HttpContext.Current.Session["2FAEmail_" + token] = string.Empty;

                    result.Dispose();

                    objDB.closeConnection();
                    objDB.Dispose();

                    // Once a code succeeds, both the stored code and the session address are
                    // cleared. Repeating the same code afterwards finds no row and returns "OTP
                    // record not found.".
                    return "SUCCESS";
                }
                return "FAILURE";//if files in gd view are empty - not to clear off the OTP Token
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "Error verifying OTP.";
            }
        }


        /// <summary>
        /// Reports whether Session holds the exact string "Y" under "@@" followed by the token.
        /// Anything else, including a missing entry, returns "F".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GenerateTokenWithPrefix(string tokenid)
        {
            try
            {

                if ((HttpContext.Current.Session["@@" + tokenid] as string) != "Y")
                {
                    return "F";
                }
                return "Y";
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }
    }
}
