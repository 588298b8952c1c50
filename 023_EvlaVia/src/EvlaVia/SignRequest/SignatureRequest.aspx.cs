/*
 * Drives the signature request page. On first load it resolves a token, the sending user and the
 * file IDs, either from the query string or from the SIGNREQUEST_TEMPTABLE row for that token. It
 * then renders the PDF file list and the signer rows, and fills the template menu. Later postbacks
 * are routed by the text of the postback event argument, to load, save or delete a template, add
 * or remove notify users, and add or delete files. The working file list and the notify-user list
 * are kept in Session under keys ending in the token, and hdnTokenIDs carries USERID, MODE,
 * TOKENID and RCPTCNTR between requests and to client script. Two static page methods hand the
 * finished request and the temp-table cleanup to clsSignRequest.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Windows;
using System.Web.Services;
using System.IO;
using DBOperation;
using System.Data.SqlClient;
using EvlaVia.Classes;
using DevExpress.Web;
using JalraVex;
using DevExpress.XtraPrinting;
using HiQPdf;
using MelranexUserSettings = JalraVex.MelranexUserSettings;

namespace EvlaVia.SignRequest
{
    /// <summary>
    /// Code-behind for the page. ASP.NET fills the protected control fields below from the controls
    /// whose IDs match, and every handler reads or rebuilds those controls directly.
    /// </summary>
    public class SignatureRequest : System.Web.UI.Page
    {
        /// <summary>
        /// Connection wrapper shared by Page_Load and AddDocument. Each path that needs the
        /// database assigns a new instance here, so the finally block in Page_Load can close
        /// whichever connection was opened last.
        /// </summary>
        clsSQLDBOperation objDB;
        string FFID;
        /// <summary>
        /// Filled by the ADDMORE postback branch just before AddDocument runs; AddDocument iterates
        /// it, so the order of those two steps matters.
        /// </summary>
        string[] FileIDs;
        string appPath;
        string OpMode;
        string ErrMsg;
        /// <summary>
        /// Token for the current request. It is read from the query string or generated, then
        /// stored in hdnTokenIDs as TOKENID and used to build the Session keys DTFILES_ and
        /// dtUser_.
        /// </summary>
        string sharetoken;
        /// <summary>
        /// Palette of 20 signer colours, indexed by signer position in LoadSignReqTemplate. It is
        /// refilled at the top of every Page_Load because a page instance lives for a single
        /// request.
        /// </summary>
        ArrayList arrmastercolortable = new ArrayList();

        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        /// <summary>
        /// Key/value store that survives postbacks and is readable by client script. USERID, MODE,
        /// TOKENID and RCPTCNTR are written here on first load, and every later branch reads MODE
        /// and TOKENID back from it.
        /// </summary>
        protected ASPxHiddenField hdnTokenIDs;
        protected ASPxMenu mnuTemplate;
        /// <summary>
        /// Container of the signer rows. When rows are rebuilt on the server, each row k gets IDs
        /// RcptRow{k}, RcptName{k}, RcptEmail{k}, DelRcpt{k} and so on, following the numbering of
        /// the row-0 controls declared below.
        /// </summary>
        protected HtmlGenericControl RcptMain;
        protected HtmlGenericControl RcptRow0;
        protected HtmlButton Rcptmovebtn0;
        protected HtmlInputText RcptName0;
        protected HtmlButton AdrsBkbtn0;
        protected HtmlInputText RcptEmail0;   // (HtmlInputGenericControl, which Mono's System.Web lacks)
        protected HtmlButton DelRcpt0;
        protected HtmlButton btnNewRow0;
        protected HtmlInputCheckBox chkPswd;
        protected HtmlInputText txtPswd;
        protected HtmlInputCheckBox ChkExpiry;
        protected HtmlInputText ExpiryDate;   // (HtmlInputGenericControl, which Mono's System.Web lacks)
        protected HtmlTextArea txtMessage;
        protected UpdatePanel upNotifyUser;
        protected UCAttachment AttachNotifyUser;
        protected UpdatePanel upFileTable;
        protected HtmlButton btnLocation;
        /// <summary>
        /// Table of selected PDF files. Rows are added in code with the IDs htrow_{FILEID}, and its
        /// delete buttons post DELETEFILE back.
        /// </summary>
        protected HtmlTable FileTable;
        protected ASPxPopupControl GeneralWindowNoRefresh;
        protected PopupControlContentControl PopupControlContentControl1;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;

        /// <summary>
        /// Sets the visibility of btnLocation before the page loads. Without a MODE query value, it
        /// is shown only when the postback argument contains ADDMORE. With MODE set to NEW_WINDOWS
        /// it is hidden, and any other MODE leaves the markup default.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            if(Request["MODE"]==null)
            {
                // postEventArgumentID is the Page constant naming the postback event argument
                // field, so this reads the argument sent with the current postback.
                if (Request[postEventArgumentID] != null)
                {
                    if (Request[postEventArgumentID].Contains("ADDMORE"))
                    { btnLocation.Visible = true; }
                    else
                    { btnLocation.Visible = false; }
                }
                else
                { btnLocation.Visible = false; }
            }
            else
            {
                if (Request["MODE"].ToString()=="NEW_WINDOWS")
                {
                    btnLocation.Visible = false;
                }
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The palette has exactly 20 entries; LoadSignReqTemplate wraps any signer index
                // of 20 or more back into this range.
                arrmastercolortable.AddRange(new[] { "#c8ea96", "#b2dffb", "#fcf798", "#ffd5ab", "#ffc7c7", "#9dab86", "#745c97", "#d6aa80", "#64b2cd", "#ff6464", "#7df49c", "#51eaea", "#f6da63", "#35d0ba", "#ed9a73", "#ce84e1", "#6389df", "#ffba5a", "#42e6a4", "#02a8a8" });
                // Everything up to the template menu runs only on the first request. Postbacks
                // fall through to the else-if chain below, which matches the event argument by
                // Contains or StartsWith.
                if (!IsPostBack)
                {
                    // Opened here and closed by the finally block at the end of Page_Load, after
                    // every query of the first load.
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    string tokenids = "";
                    string share_fileids="";
                    string displaymode="";
                    // With MODE in the query string, the file IDs come from the comma-separated
                    // LOC value. Otherwise they come from the FILEIDS column of the temp-table row
                    // that matches the token.
                    if (Request["MODE"] != null)
                    {
                        displaymode = Request["MODE"].ToString();
                        share_fileids = Request["LOC"].ToString();
                        // Escapes quotes and turns the comma list into the inner part of an SQL IN
                        // list. For example, LOC=FL1,FL2 becomes FL1','FL2, and the outer quotes
                        // are added further down.
                        tokenids=share_fileids.Replace("'", "''").Replace(",", "','");
                        // A NEW request is started by the signed-in user, so USERID comes from the
                        // application settings instead of the temp table.
                        if (displaymode == "NEW")
                        {
                            hdnTokenIDs.Set("USERID", clsAppSetting.ApplicationSetting.UserID);
                        }
                        else
                        {
                            // Any other MODE still reads the saved temp-table row for the token,
                            // but only to find the owning user.
                            DataTable dt_sharelink=objDB.cmdDataTable("SELECT [TOKEN],[MODE],[FILEIDS],[USERID],[RCPTEMAIL],[RCPTNAME],[RCPTCOLOR],[FILENAMES] FROM [SIGNREQUEST_TEMPTABLE] WHERE TOKEN='" + Request["token"].ToString().Replace("'", "''") + "'");
                            if (dt_sharelink.Rows.Count > 0)
                            {
                                hdnTokenIDs.Set("USERID", dt_sharelink.Rows[0]["USERID"].ToString());
                                // User settings are built and cached as objUserSettings1 only when
                                // USERMASTER has a row for that user with DELFLAG '1'. Otherwise
                                // the later lookup falls back to the objUserSettings session
                                // entry.
                                if (objDB.cmdDataTable("SELECT USERID,USERNAME,AUTHENTICATION,COMPUTERNAME,DELFLAG,ACTIVE,LOGIN,PASSWARD, EMAIL, FULLNAME,USERDESC,SID,LOGINFROM,READONLYUSER,ALLOWWEBACCESS,USERTYPE FROM USERMASTER WHERE USERID='" + dt_sharelink.Rows[0]["USERID"].ToString() +"' AND  DELFLAG='1'").Rows.Count > 0)
                                {
                                    MelranexUserSettings.UserSettings objUserSettings = new MelranexUserSettings.UserSettings(dt_sharelink.Rows[0]["USERID"].ToString(), MelranexUserSettings.UserSettings.UseAt.DMS);
                                    Session["objUserSettings1"] = objUserSettings;
                                }
                               
                            }
                        }
                    }
                    else
                    {
                       
                        // Without MODE, the saved temp-table row supplies the mode, the file IDs
                        // and the user. If no row matches the token, displaymode and the file list
                        // stay empty.
                        DataTable dt_sharelink = objDB.cmdDataTable("SELECT [TOKEN],[MODE],[FILEIDS],[USERID],[RCPTEMAIL],[RCPTNAME],[RCPTCOLOR],[FILENAMES] FROM [SIGNREQUEST_TEMPTABLE] WHERE TOKEN='" + Request["token"].ToString().Replace("'", "''") + "'");
                        
                        if (dt_sharelink.Rows.Count > 0)
                        {
                            displaymode = dt_sharelink.Rows[0]["MODE"].ToString();
                            share_fileids = dt_sharelink.Rows[0]["FILEIDS"].ToString();
                            tokenids=share_fileids.Replace(",", "','");
                            // An empty saved recipient email sets the client-side signer counter
                            // to one row.
                            if(dt_sharelink.Rows[0]["RCPTEMAIL"].ToString()=="")
                                {hdnTokenIDs.Set("RCPTCNTR",1);}
                            hdnTokenIDs.Set("USERID", dt_sharelink.Rows[0]["USERID"].ToString());

                            DataTable dt_user = objDB.cmdDataTable("SELECT USERID,USERNAME,AUTHENTICATION,COMPUTERNAME,DELFLAG,ACTIVE,LOGIN,PASSWARD, EMAIL, FULLNAME,USERDESC,SID,LOGINFROM,READONLYUSER,ALLOWWEBACCESS,USERTYPE FROM USERMASTER WHERE USERID='" + dt_sharelink.Rows[0]["USERID"].ToString() + "' AND  DELFLAG='1'");
                            if (dt_user.Rows.Count > 0)
                            {
                                MelranexUserSettings.UserSettings objUserSettings = new MelranexUserSettings.UserSettings(dt_sharelink.Rows[0]["USERID"].ToString(), MelranexUserSettings.UserSettings.UseAt.DMS);
                                Session["objUserSettings1"] = objUserSettings;
                            }

                          
                        }
                    }

                    // Completes the IN list. For example, FL1','FL2 becomes 'FL1','FL2'; with no
                    // IDs it becomes '', which matches no file.
                    tokenids = "'" + tokenids + "'";

                    hdnTokenIDs.Set("MODE", displaymode);

                    // Without a token in the query string, a fresh one is taken from the database
                    // function SHARE_GETTOKENID and the signer counter starts at one.
                    if (Request["token"] == null)
                    {
                        sharetoken = "";
                        sharetoken = objDB.cmdExecuteScalar("SELECT DBO.SHARE_GETTOKENID()", false).ToString();
                        hdnTokenIDs.Set("RCPTCNTR", 1);
                    }
                    else
                    { sharetoken = Request["token"].ToString(); }

                    hdnTokenIDs.Set("TOKENID", sharetoken);
                    // INFO is split on '♠'. Part 0 is the password, part 1 the expiry date, part 2
                    // the message and part 4 a fallback user ID. An empty part, or one that is a
                    // lone double quote, counts as unset, and quotes are stripped from set values.
                    if (Request["INFO"] != null)
                    {
                        string[] infoparams = Request["INFO"].ToString().Split('♠');
                        if (infoparams[0].ToString() == "" || infoparams[0].ToString() == "\"")
                        {
                            chkPswd.Checked = false;
                            txtPswd.Attributes.Add("value", "");
                            txtPswd.Disabled = true;
                        }
                        else
                        {
                            chkPswd.Checked = true;
                            txtPswd.Disabled = false;
                            // The password goes into the value attribute so the input shows it
                            // when rendered.
                            txtPswd.Attributes.Add("value", infoparams[0].ToString().Replace("\"", ""));
                        }

                        if (infoparams[1].ToString() == "" || infoparams[1].ToString() == "\"")
                        {
                            ChkExpiry.Checked = false;
                            ExpiryDate.Attributes.Add("value", "");
                            ExpiryDate.Disabled = true;
                        }
                        else
                        {
                            ChkExpiry.Checked = true;
                            ExpiryDate.Attributes.Add("value", infoparams[1].Replace("\"", ""));
                            ExpiryDate.Disabled = false;
                        }

                        // Turns stored line breaks back into CRLF for the textarea. Both the HTML
                        // break tag and a literal backslash-n sequence become CRLF.
                        txtMessage.Value = infoparams[2].ToString().Replace("<br/>", "\r\n").Replace("\\n", "\r\n");
                        // The user ID from INFO is used only when neither branch above has set
                        // USERID.
                        if (!hdnTokenIDs.Contains("USERID"))
                        { hdnTokenIDs.Set("USERID", infoparams[4]); }
                    }
                    string[] arr_fileids = share_fileids.Split(',');

                    // Full name of the sending user, used as the display name when that user is
                    // added as the first notify entry below.
                    string username = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + hdnTokenIDs.Get("USERID").ToString().Replace("'", "''") + "'", false);
                    // Loads name, size and page count for the requested IDs. Rows come back in
                    // database order, not in the order of the ID list.
                    DataTable dtData = objDB.cmdDataTable("SELECT FILENAME,FILEID, FILESIZE, PAGECOUNT FROM CONTAINER WHERE FILEID IN (" + tokenids + ")");
                    DataTable dt_to_fileids = GetImportFilesBlankTable();
                    foreach (DataRow dr in dtData.Rows)
                    {
                        // Only files whose name ends in .pdf, compared in upper case, go into the
                        // list. Other files are dropped without notice on first load.
                        if (dr["FILENAME"].ToString().ToUpper().EndsWith(".PDF"))
                        {
                            DataRow dr_to_file = dt_to_fileids.NewRow();
                            dr_to_file["ICON"] = ".pdf";
                            dr_to_file["FILEID"] = dr["FILEID"].ToString();
                            dr_to_file["FILENAME"] = dr["FILENAME"].ToString();
                            dr_to_file["FILESIZE"] = dr["FILESIZE"].ToString();
                            dr_to_file["PAGECOUNT"] = dr["PAGECOUNT"].ToString();
                            string tmpsize = dr["FILESIZE"].ToString();
                            // Converts bytes to whole kilobytes; Convert.ToInt32 rounds half to
                            // even. For example, 1536 bytes gives 1.5, shown as 2 KB, and 300
                            // bytes gives 0 KB, which the next test replaces with 1 KB.
                            tmpsize = Convert.ToInt32((Convert.ToDouble(tmpsize) / 1024)).ToString() + " KB";
                            if (tmpsize == "0 KB")
                            {
                                dr_to_file["DISPLAYSIZE"] = "1 KB";
                            }
                            else
                            {
                                dr_to_file["DISPLAYSIZE"] = tmpsize;
                            }
                            dt_to_fileids.Rows.Add(dr_to_file);
                            HtmlTableRow r1 = new HtmlTableRow();
                            HtmlTableCell c1 = new HtmlTableCell();
                            HtmlTableCell c2 = new HtmlTableCell();
                            HtmlTableCell c3 = new HtmlTableCell();
                            HtmlTableCell c4 = new HtmlTableCell();
                            HtmlTableCell c5 = new HtmlTableCell();

                            // The row ID embeds the file ID. RefreshFiledata builds the same IDs,
                            // so rows from either path look alike to client script.
                            r1.ID = "htrow_" + dr["FILEID"].ToString();
                            r1.Attributes.Add("style", "border:1px solid lightgray");
                            c1.Width = "20px";
                            c1.Align = "Center";

                            c1.Attributes["style"] = "padding-left:3px !important; padding-right:0px; padding-top:0px; border-left: none;border-right: none;";   // padding-left once: Mono refuses a style naming it twice (browsers apply the !important one)
                            System.Web.UI.WebControls.Image i = new System.Web.UI.WebControls.Image();
                            i.ImageUrl = "../images/Folder/pdf.png";
                            c1.Controls.Add(i);

                            c2.Width = "20px";
                            c2.Align = "Center";

                            HtmlButton btnDelDispFile = new HtmlButton();
                            btnDelDispFile.Attributes.Add("type", "button");
                            // The delete button ID is btn plus the upper-cased file ID. DeleteFile
                            // posts this ID back as DELETEFILE##..., and btnDeleteFile_click
                            // strips btn to recover the file ID.
                            btnDelDispFile.ID = "btn" + dr["FILEID"].ToString().ToUpper();
                            btnDelDispFile.Attributes["class"] = "icon-cross";
                            btnDelDispFile.Attributes["style"] = "font-size:16px; border:none; background-color:transparent;";
                            btnDelDispFile.Attributes.Add("runat", "server");
                            btnDelDispFile.Attributes.Add("onClick", "DeleteFile(this.id)");
                            c2.Controls.Add(btnDelDispFile);
                            c2.Attributes["style"] = "padding: 10px;border-left: none;border-right: none;";

                            c3.InnerText = dr["FILENAME"].ToString();
                            c3.Width = "55%";
                            c3.Attributes["style"] = "padding: 10px;border-left: none;border-right: none;";

                            c5.InnerText = dr["PAGECOUNT"].ToString() + " pg";
                            c5.Width = "15%";
                            c5.Attributes["style"] = "text-align:right;padding: 10px;border-left: none;border-right: none;";

                            c4.InnerText = dr_to_file["DISPLAYSIZE"].ToString();
                            c4.Width = "20%";
                            c4.Attributes["style"] = "text-align:right;padding: 10px;border-left: none;border-right: none;";

                            // The cells are added in display order icon, name, pages, size,
                            // delete, which differs from the order they were created in.
                            r1.Cells.Add(c1);
                            r1.Cells.Add(c3);
                            r1.Cells.Add(c5);
                            r1.Cells.Add(c4);
                            r1.Cells.Add(c2);
                            r1.Height = "30px";
                            FileTable.Rows.Add(r1);
                        }
                    }

                    // The notify list is seeded only when this token has no saved list yet. If a
                    // list exists, it is bound to the control as it stands.
                    if (HttpContext.Current.Session["dtUser_" + sharetoken] == null)
                    {
                        if (JalraVex.mainmodule.ConnectionString == null)
                        {
                            JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                        }
                        
                        MelranexUserSettings.UserSettings CurrentUserSettings;
                        // Prefers settings cached above for the link's owner, and falls back to
                        // the signed-in user's settings.
                        if (HttpContext.Current.Session["objUserSettings1"] != null)
                        { CurrentUserSettings = (MelranexUserSettings.UserSettings)(HttpContext.Current.Session["objUserSettings1"]); }
                        else
                        { CurrentUserSettings = (MelranexUserSettings.UserSettings)(HttpContext.Current.Session["objUserSettings"]); }
                       
                        // When the WORKFLOW_INITIATE setting is true, the sending user becomes the
                        // first notify entry. AddUsers stores the table under dtUser_ plus the
                        // token, and the next line binds it to the control.
                        if (CurrentUserSettings.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.WORKFLOW_INITIATE) == "true")
                        {
                            AddUsers(hdnTokenIDs.Get("USERID").ToString(), username);
                            AttachNotifyUser.AssignDatasource = (DataTable)Session["dtUser_" + sharetoken];
                            string tmpDepList = AttachNotifyUser.GetItemList;
                            Boolean tmpIsShowWorkFlowUsers = AttachNotifyUser.ShowWorkflowUser;
                            Boolean tmpIsTriggeredByUser = AttachNotifyUser.IsTriggeredByUser;
                            Boolean tmpShowOnlyInitiator = AttachNotifyUser.ShowOnlyInitiator;
                        }
                    }
                    else
                    {
                        AttachNotifyUser.AssignDatasource = (DataTable)Session["dtUser_" + sharetoken];
                        string tmpDepList = AttachNotifyUser.GetItemList;
                        Boolean tmpIsShowWorkFlowUsers = AttachNotifyUser.ShowWorkflowUser;
                        Boolean tmpIsTriggeredByUser = AttachNotifyUser.IsTriggeredByUser;
                        Boolean tmpShowOnlyInitiator = AttachNotifyUser.ShowOnlyInitiator;
                    }
                    // Saves the file table under the token. Every later postback for files or
                    // templates reads and rewrites this entry instead of querying the database
                    // again.
                    Session["DTFILES_" + sharetoken] = dt_to_fileids;

                    // Without INFO, expiry defaults to on, one month from today. The yyyy-MM-dd
                    // format is the value format of an HTML date input.
                    if (Request["INFO"] == null)
                    {
                        ChkExpiry.Checked = true;
                        ExpiryDate.Attributes.Add("value", DateTime.Now.AddMonths(1).ToString("yyyy-MM-dd"));
                    }

                    // RCPT holds one signer per '♣'-separated part. Inside each part, fields split
                    // on '♠' give name at 1, email at 2 and colour at 3. The row-0 controls are
                    // cleared and one row is built per signer.
                    if (Request["RCPT"] != null)
                    {
                        RcptMain.Controls.Clear();
                        string[] str_recp = Request["RCPT"].ToString().Split('♣');
                        // RCPTCNTR tells client script how many signer rows exist. For example,
                        // three '♣' parts set it to 3.
                        hdnTokenIDs.Set("RCPTCNTR",str_recp.Count());
                        for (int k=0; k <= str_recp.Count() - 1; k++)
                        {
                            string[] str_rcptarr = str_recp[k].ToString().Split('♠');
                           
                            var div = new HtmlGenericControl("div");
                            div.ID = "RcptRow" + k.ToString();
                            div.Style.Value = "float:left; width:100%;";
                            div.Attributes.Add("runat", "server");

                                HtmlGenericControl div1 = new HtmlGenericControl("div");
                                div1.Attributes.Add("runat", "server");
                                div1.ID = "RcptDiv" + k.ToString();
                                div1.Style.Value = "float:left;";
                                div1.Attributes.Add("class", "form-group text-center");

                                    HtmlButton Rcptmovebtn = new HtmlButton();
                                    Rcptmovebtn.Attributes.Add("runat", "server");
                                    Rcptmovebtn.Attributes.Add("type", "button");
                                    Rcptmovebtn.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                                    // The posted colour is written directly into the background
                                    // style of the numbered badge.
                                    string color = str_rcptarr[3].ToString();
                                    Rcptmovebtn.Style.Value = "background:" + color + "; width:40px;";
                                    // Badges are numbered from 1, while control IDs use the
                                    // zero-based index k.
                                    Rcptmovebtn.InnerText = (k + 1).ToString();
                                    Rcptmovebtn.ID = "Rcptmovebtn" + k.ToString();
                                    div1.Controls.Add(Rcptmovebtn);

                                HtmlGenericControl div2 = new HtmlGenericControl("div");
                                div2.Attributes.Add("runat", "server");
                                div2.Attributes.Add("class", "form-group text-center");
                                div2.Style.Value = "float:left; padding-left:10px;width:41%";

                                    HtmlGenericControl rdiv = new HtmlGenericControl("div");
                                    rdiv.Attributes.Add("runat", "server");
                                    rdiv.Style.Value = "position:relative;";
                                    div2.Controls.Add(rdiv);

                                        HtmlInputText RcptName = new HtmlInputText("text");
                                        RcptName.Attributes.Add("runat", "server");
                                        RcptName.Attributes.Add("placeholder", "Name");
                                        RcptName.Attributes.Add("class", "form-control");
                                        RcptName.Style.Value = "width:100%;";
                                        RcptName.ID = "RcptName" + k.ToString();
                                        rdiv.Controls.Add(RcptName);
                                        RcptName.Value = str_rcptarr[1].ToString();

                                            HtmlButton AdrsBkbtn = new HtmlButton();
                                            AdrsBkbtn.Attributes.Add("runat", "server");
                                            AdrsBkbtn.Attributes.Add("type", "button");
                                            AdrsBkbtn.Attributes.Add("title", "Address Book");
                                            AdrsBkbtn.ID = "AdrsBkbtn" + k.ToString();
                                            AdrsBkbtn.Style.Value = "position:absolute;top:0px;right:0px;width:40px;height:100%;zIndex:100; background:none; ";
                                            AdrsBkbtn.Attributes.Add("class", "form-control btn-outline-primary waves-effect waves-themed");
                                            AdrsBkbtn.Attributes.Add("onClick", "btnAdrsBook_click(this.id); return false; ");
                                            HtmlGenericControl ICrec = new HtmlGenericControl("span");
                                            ICrec.Attributes.Add("runat", "server");
                                            ICrec.Attributes.Add("class", "icon-contact_mail sidebar-icon");
                                            AdrsBkbtn.Controls.Add(ICrec);
                                            rdiv.Controls.Add(AdrsBkbtn);

                                
                                HtmlGenericControl div3 = new HtmlGenericControl("div");
                                div3.Attributes.Add("runat", "server");
                                div3.Attributes.Add("class", "form-group text-center");
                                div3.Style.Value = "float:left; padding-left:10px; padding-right:10px; width:41%";

                                    HtmlInputText RcptEmail = new HtmlInputText("INPUT");
                                    RcptEmail.Attributes.Add("runat", "server");
                                    RcptEmail.Attributes.Add("type", "email");
                                    RcptEmail.Attributes.Add("placeholder", "Email");
                                    RcptEmail.ID = "RcptEmail" + k.ToString();
                                    RcptEmail.Style.Value = "width:100%; ";
                                    RcptEmail.Attributes.Add("class", "form-control");
                                    RcptEmail.Attributes.Add("onBlur", "validateEmail(this.id); return false;");
                                    RcptEmail.Value = str_rcptarr[2].ToString();
                                    div3.Controls.Add(RcptEmail);

                                HtmlGenericControl div4 = new HtmlGenericControl("div");
                                div4.Attributes.Add("runat", "server");
                                div4.Attributes.Add("class", "form-group text-center");
                                div4.Style.Value = "float:left;";

                                    HtmlButton DelRcpt = new HtmlButton();
                                    DelRcpt.Attributes.Add("runat", "server");
                                    DelRcpt.Attributes.Add("title", "Remove Signer");
                                    DelRcpt.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                                    DelRcpt.Attributes.Add("type", "button");
                                    DelRcpt.Style.Value = "background:none; ";
                                    DelRcpt.ID = "DelRcpt" + k.ToString();
                                    DelRcpt.Attributes.Add("onClick", "DeleteRcptRow(this.id); return false; ");
                                    HtmlGenericControl IDelRcpt = new HtmlGenericControl("span");
                                    IDelRcpt.Attributes.Add("runat", "server");
                                    IDelRcpt.Attributes.Add("class", "icon-cross sidebar-icon");
                                    DelRcpt.Controls.Add(IDelRcpt);
                                    div4.Controls.Add(DelRcpt);

                                HtmlGenericControl div5 = new HtmlGenericControl("div");
                                div5.Attributes.Add("class", "form-group text-center");
                                div5.Style.Value = "float:left; padding-left:10px;";

                                    HtmlButton btnNewRow = new HtmlButton();
                                    btnNewRow.ID = "btnNewRow" + k.ToString();
                                    btnNewRow.Attributes.Add("runat", "server");
                                    btnNewRow.Attributes.Add("title", "Add Signer");
                                    btnNewRow.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                                    btnNewRow.Attributes.Add("type", "button");
                                    btnNewRow.Style.Value = "background:none; border-radius:50%;padding:0px; height:35px; width:35px;";
                                    btnNewRow.Attributes.Add("onClick", "AddNewRcptRow(this.id); return false;");
                                    HtmlGenericControl spsignadd = new HtmlGenericControl("span");
                                    spsignadd.Attributes.Add("runat", "server");
                                    spsignadd.Attributes.Add("class", "icon-plus sidebar-icon");
                                    btnNewRow.Controls.Add(spsignadd);
                                    div5.Controls.Add(btnNewRow);

                                div.Controls.Add(div1);
                                div.Controls.Add(div2);
                                div.Controls.Add(div3);
                                div.Controls.Add(div4);
                                div.Controls.Add(div5);

                            RcptMain.Controls.Add(div);
                        }
                    }
                    // Applies the INFO values again with the same parsing as the block above,
                    // after the signer rows are built. It also leaves the defaults set at the INFO
                    // null check untouched.
                    if (Request["INFO"] != null)
                    {
                        string[] infoparams = Request["INFO"].ToString().Split('♠');
                        if (infoparams[0].ToString() == "" || infoparams[0].ToString() == "\"")
                        {
                            chkPswd.Checked = false;
                            txtPswd.Attributes.Add("value", "");
                            txtPswd.Disabled = true;
                        }
                        else
                        {
                            chkPswd.Checked = true;
                            txtPswd.Disabled = false;
                            txtPswd.Attributes.Add("value", infoparams[0].ToString().Replace("\"", ""));
                        }

                        if (infoparams[1].ToString() == "" || infoparams[1].ToString() == "\"")
                        {
                            ChkExpiry.Checked = false;
                            ExpiryDate.Attributes.Add("value", "");
                            ExpiryDate.Disabled = true;
                        }
                        else
                        {
                            ChkExpiry.Checked = true;
                            ExpiryDate.Attributes.Add("value", infoparams[1].Replace("\"", ""));
                            ExpiryDate.Disabled = false;
                        }

                        txtMessage.Value = infoparams[2].ToString().Replace("<br/>", "\r\n").Replace("\\n", "\r\n");

                    }

                    //Signature Request Template Menu
                    DataTable dttemplate = new DataTable();    
                    // Users who are not admins see shared templates (SECURITY '0') and their own;
                    // admins see all templates.
                    if (!Common.IsAdmin(hdnTokenIDs.Get("USERID").ToString()))
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + hdnTokenIDs.Get("USERID").ToString().Replace("'", "''") + "'");
                    }
                    else
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE");
                    }
                    // Clears the previous Templates entry and its children when exactly one top
                    // item exists, so the menu never holds two Templates entries.
                    if (mnuTemplate.Items.Count == 1)
                    { mnuTemplate.Items[0].Items.Clear(); mnuTemplate.Items.Clear(); }
                    DevExpress.Web.MenuItem mnuTemplates = this.mnuTemplate.Items.Add("Templates", "mnuTemplate");

                    // The client tells actions apart by item name. MNU#SAVE and MNU#DEL are
                    // commands, and MNU# followed by a template ID loads that template.
                    mnuTemplates.Items.Add("Save as template..", "MNU#SAVE");
                    mnuTemplates.Items.Add("Delete template..", "MNU#DEL");

                    for (int idx = 0; idx < dttemplate.Rows.Count; idx++)
                    {
                        DataRow drerr = dttemplate.Rows[idx];
                        DevExpress.Web.MenuItem MnuItem = mnuTemplates.Items.Add(drerr["TEMPLATENAME"].ToString(), "MNU#" + drerr["TEMPLATEID"].ToString());
                        MnuItem.ItemStyle.Width = 80;
                        // Puts a separator between the two command items and the first template.
                        if (idx == 0)
                        { MnuItem.BeginGroup = true; }
                    }
                }
                else if (Request[postEventArgumentID].Contains("LOADTEMPLATE"))
                {
                    string tempid = Request[postEventArgumentID].Replace("LOADTEMPLATE#", "");
                    if (tempid != "")
                    { LoadSignReqTemplate(tempid, null); }
                    
                    // Repeated in every postback branch because btnLocation is reset by
                    // Page_PreInit on each request. MODE NEW_WINDOWS keeps it hidden.
                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                }
                else if (Request[postEventArgumentID].Contains("SAVEASTEMPLATE"))
                {
                    // After removing the SAVEASTEMPLATE prefix, the text splits on '|' into: 1 the
                    // template name, 2 the security level (parsed with int.Parse, so it must be
                    // numeric), and 3 the signer list in the RCPT format.
                    string[] tempvalue = Request[postEventArgumentID].Replace("SAVEASTEMPLATE", "").Split('|');
                    DataTable dt=new DataTable();
                    string userid = hdnTokenIDs.Get("USERID").ToString();
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Checks for a template with this name that the user can see, using the same
                    // visibility rule as the menu. If one is found, nothing is created and the
                    // existing one is loaded below instead.
                    if (!Common.IsAdmin(hdnTokenIDs.Get("USERID").ToString()))
                    {
                        dt = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE (SECURITY='0' AND TEMPLATENAME='" + tempvalue[1].Replace("'", "''") + "') OR (USERID='" + userid.Replace("'", "''") + "' AND TEMPLATENAME='" + tempvalue[1].Replace("'", "''") + "')");
                    }
                    else
                    {
                        dt = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE TEMPLATENAME='" + tempvalue[1].Replace("'", "''") + "'");
                    }

                    if (dt.Rows.Count == 0)
                    {
                        JalraVex.SignRequestTemplate SignReqTemp = new JalraVex.SignRequestTemplate(ref objDB);
                        // -1 is passed as the template ID when creating a new template.
                        SignReqTemp.Templateid = "-1";
                        SignReqTemp.TemplateName = tempvalue[1];
                        SignReqTemp.Security = int.Parse(tempvalue[2]);
                        SignReqTemp.UserID = hdnTokenIDs.Get("USERID").ToString();
                        SignReqTemp.ReqPswd = chkPswd.Checked;
                        SignReqTemp.Password = txtPswd.Value.Trim();
                        SignReqTemp.Expiry = ChkExpiry.Checked;
                        // An empty date gives no expiry date. Otherwise the expiry is the end of
                        // the chosen day, 23:59:59.
                        if (ExpiryDate.Value == "")
                        { SignReqTemp.ExpiryDate = null; }
                        else
                        {
                            SignReqTemp.ExpiryDate = new DateTime(DateTime.Parse(ExpiryDate.Value).Year, DateTime.Parse(ExpiryDate.Value).Month, DateTime.Parse(ExpiryDate.Value).Day, 23, 59, 59);
                            var date2 = new DateTime(DateTime.Parse(ExpiryDate.Value).Year, DateTime.Parse(ExpiryDate.Value).Month, DateTime.Parse(ExpiryDate.Value).Day, 23, 59, 59);
                            // Stores the expiry as whole days from now. For example, an expiry
                            // three days ahead at 23:59:59, saved at 10:00, is 3 days 13:59:59, so
                            // Days is 3. An expiry of today gives 0.
                            TimeSpan diffresult = date2.Subtract(DateTime.Now);
                            SignReqTemp.Expiry_Duration = diffresult.Days;
                        }
                        // Pairs IDs and names by position, with IDs split on ',' and names on '♠',
                        // so both lists need the same number of entries. An empty ID list still
                        // splits into one empty entry.
                        user[] Usr = new user[AttachNotifyUser.GetItemList.Split(',').Count()];
                        for (short i = 0; i <= AttachNotifyUser.GetItemList.Split(',').Count() - 1; i++)
                        {
                            user User = new user();
                            User.userid = AttachNotifyUser.GetItemList.Split(',')[i];
                            User.username = AttachNotifyUser.GetItemNameList.Split('♠')[i];
                            Usr[i] = User;
                        }
                        SignReqTemp.Notify = Usr;
                        // Line breaks are stored as HTML break tags, the reverse of the conversion
                        // applied when a template is loaded.
                        if (txtMessage.Value.ToString().Trim() != "")
                        {
                            SignReqTemp.Message = txtMessage.Value.ToString().Trim().Replace("\r\n", "<br/>");
                        }
                        else
                        {
                            SignReqTemp.Message = txtMessage.Value.ToString().Trim();
                        }
                        string orderedids = "";
                        string str_recipientids = "";
                        string str_recipientname = "";
                        // Builds parallel '♠'-joined email and name lists plus an order string of
                        // indexes. For example, three signers give Recp_Order 0,1,2.
                        string[] arr_recp = tempvalue[3].Split(new char[] { '♣' });
                        for (int z = 0; z <= arr_recp.Count() - 1; z++)
                        {
                            string[] arr_rcp = arr_recp[z].Split(new char[] { '♠' });
                            if (orderedids == "")
                            {
                                orderedids = z.ToString();
                                str_recipientids = arr_rcp[2];
                                str_recipientname = arr_rcp[1];
                            }
                            else
                            {
                                orderedids = orderedids + "," + z.ToString();
                                str_recipientids = str_recipientids + "♠" + arr_rcp[2];
                                str_recipientname = str_recipientname + "♠" + arr_rcp[1];
                            }
                        }
                        SignReqTemp.Recp_Order = orderedids;
                        SignReqTemp.RecipientEmailID = str_recipientids;
                        SignReqTemp.RecipientName = str_recipientname;
                        SignReqTemp.CreateNewTemplate();
                    }

                    // Reloads the visible templates after the insert, with the same visibility
                    // rule, so the menu below includes the new one.
                    DataTable dttemplate = new DataTable();
                    if (!Common.IsAdmin(hdnTokenIDs.Get("USERID").ToString()))
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + hdnTokenIDs.Get("USERID").ToString().Replace("'", "''") + "'");
                    }
                    else
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE");
                    }
                    objDB.closeConnection();
                    objDB.Dispose();
                    // Finds the saved template by name and loads it with the posted signer list.
                    // Passing that list lets LoadSignReqTemplate keep each signer's current colour
                    // by matching emails.
                    var childRows = dttemplate.Select("TEMPLATENAME='" + tempvalue[1].Replace("'", "''") + "'");
                    if (childRows.Count() > 0)
                    {
                        LoadSignReqTemplate(childRows[0]["TEMPLATEID"].ToString(), tempvalue[3].Split(new char[] { '♣' }));
                    }

                    if (mnuTemplate.Items.Count == 1)
                    { mnuTemplate.Items[0].Items.Clear(); mnuTemplate.Items.Clear(); }
                    DevExpress.Web.MenuItem mnuTemplates = this.mnuTemplate.Items.Add("Templates", "mnuTemplate");

                    mnuTemplates.Items.Add("Save as template..", "MNU#SAVE");
                    mnuTemplates.Items.Add("Delete template..", "MNU#DEL");

                    for (int idx = 0; idx < dttemplate.Rows.Count; idx++)
                    {
                        DataRow drerr = dttemplate.Rows[idx];
                        if (idx == 0)
                        { mnuTemplates.Items.Add(drerr["TEMPLATENAME"].ToString(), "MNU#" + drerr["TEMPLATEID"].ToString()).BeginGroup = true; }
                        else
                        { 
                            mnuTemplates.Items.Add(drerr["TEMPLATENAME"].ToString(), "MNU#" + drerr["TEMPLATEID"].ToString());
                        }                        
                    }

                    string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                }
                else if (Request[postEventArgumentID].Contains("DeleteTemplate"))
                {
                    // After removing the DeleteTemplate prefix, part 1 is the template ID and part
                    // 2 the current signer list in the RCPT format. The template is deleted before
                    // the menu is rebuilt.
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    string[] tempvalue = Request[postEventArgumentID].Replace("DeleteTemplate", "").Split('|');
                    JalraVex.SignRequestTemplate SignReqTemp = new JalraVex.SignRequestTemplate(ref objDB);
                    SignReqTemp.DeleteSignRequestTemplate(tempvalue[1]);
                    DataTable dttemplate = new DataTable();
                    if (!Common.IsAdmin(hdnTokenIDs.Get("USERID").ToString()))
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + hdnTokenIDs.Get("USERID").ToString().Replace("'", "''") + "'");
                    }
                    else
                    {
                        dttemplate = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME,USERID,REQPSWD,PASSWORD,EXPIRY,EXPIRYDATE ,NOTIFY ,MESSAGE,RECP_ORDER,RECIPIENTEMAILID,RECIPIENTNAME,SECURITY FROM SIGNREQUEST_TEMPLATE");
                    }
                    objDB.closeConnection();
                    objDB.Dispose();

                    if (mnuTemplate.Items.Count == 1)
                    { mnuTemplate.Items[0].Items.Clear(); mnuTemplate.Items.Clear(); }
                    DevExpress.Web.MenuItem mnuTemplates = this.mnuTemplate.Items.Add("Templates", "mnuTemplate");

                    mnuTemplates.Items.Add("Save as template..", "MNU#SAVE");
                    mnuTemplates.Items.Add("Delete template..", "MNU#DEL");

                    for (int idx = 0; idx < dttemplate.Rows.Count; idx++)
                    {
                        DataRow drerr = dttemplate.Rows[idx];
                        if (idx == 0)
                        { mnuTemplates.Items.Add(drerr["TEMPLATENAME"].ToString(), "MNU#" + drerr["TEMPLATEID"].ToString()).BeginGroup = true; }
                        else
                        { 
                                mnuTemplates.Items.Add(drerr["TEMPLATENAME"].ToString(), "MNU#" + drerr["TEMPLATEID"].ToString());
                        }
                    }

                    string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                    // The postback does not restore rows added in code, so the file table is
                    // redrawn from the session copy.
                    DataTable dtfiles = (DataTable)Session["DTFILES_" + sharetoken];
                    if (dtfiles != null)
                    {
                        FileTable.Rows.Clear();
                        RefreshFiledata(dtfiles);
                    }
                    // Rebuilds the signer rows from the posted list so the form keeps what the
                    // user had entered.
                    string[] str_recp = tempvalue[2].Split('♣');
                    RcptMain.Controls.Clear();
                    for (int k = 0; k <= str_recp.Count() - 1; k++)
                    {
                        string[] str_rcptarr = str_recp[k].ToString().Split('♠');

                        var div = new HtmlGenericControl("div");
                        div.ID = "RcptRow" + k.ToString();
                        div.Style.Value = "float:left; width:100%;";
                        div.Attributes.Add("runat", "server");

                        HtmlGenericControl div1 = new HtmlGenericControl("div");
                        div1.Attributes.Add("runat", "server");
                        div1.ID = "RcptDiv" + k.ToString();
                        div1.Style.Value = "float:left;";
                        div1.Attributes.Add("class", "form-group text-center");

                        HtmlButton Rcptmovebtn = new HtmlButton();
                        Rcptmovebtn.Attributes.Add("runat", "server");
                        Rcptmovebtn.Attributes.Add("type", "button");
                        Rcptmovebtn.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        string color = str_rcptarr[3].ToString();
                        Rcptmovebtn.Style.Value = "background:" + color + "; width:40px;";
                        Rcptmovebtn.InnerText = (k + 1).ToString();
                        Rcptmovebtn.ID = "Rcptmovebtn" + k.ToString();
                        div1.Controls.Add(Rcptmovebtn);

                        HtmlGenericControl div2 = new HtmlGenericControl("div");
                        div2.Attributes.Add("runat", "server");
                        div2.Attributes.Add("class", "form-group text-center");
                        div2.Style.Value = "float:left; padding-left:10px;width:41%";

                        HtmlGenericControl rdiv = new HtmlGenericControl("div");
                        rdiv.Attributes.Add("runat", "server");
                        rdiv.Style.Value = "position:relative;";
                        div2.Controls.Add(rdiv);

                        HtmlInputText RcptName = new HtmlInputText("text");
                        RcptName.Attributes.Add("runat", "server");
                        RcptName.Attributes.Add("placeholder", "Name");
                        RcptName.Attributes.Add("class", "form-control");
                        RcptName.Style.Value = "width:100%;";
                        RcptName.ID = "RcptName" + k.ToString();
                        rdiv.Controls.Add(RcptName);
                        RcptName.Value = str_rcptarr[1].ToString();

                        HtmlButton AdrsBkbtn = new HtmlButton();
                        AdrsBkbtn.Attributes.Add("runat", "server");
                        AdrsBkbtn.Attributes.Add("type", "button");
                        AdrsBkbtn.Attributes.Add("title", "Address Book");
                        AdrsBkbtn.ID = "AdrsBkbtn" + k.ToString();
                        AdrsBkbtn.Style.Value = "position:absolute;top:0px;right:0px;width:40px;height:100%;zIndex:100; background:none; ";
                        AdrsBkbtn.Attributes.Add("class", "form-control btn-outline-primary waves-effect waves-themed");
                        AdrsBkbtn.Attributes.Add("onClick", "btnAdrsBook_click(this.id); return false; ");
                        HtmlGenericControl ICrec = new HtmlGenericControl("span");
                        ICrec.Attributes.Add("runat", "server");
                        ICrec.Attributes.Add("class", "icon-contact_mail sidebar-icon");
                        AdrsBkbtn.Controls.Add(ICrec);
                        rdiv.Controls.Add(AdrsBkbtn);


                        HtmlGenericControl div3 = new HtmlGenericControl("div");
                        div3.Attributes.Add("runat", "server");
                        div3.Attributes.Add("class", "form-group text-center");
                        div3.Style.Value = "float:left; padding-left:10px; padding-right:10px; width:41%";

                        HtmlInputText RcptEmail = new HtmlInputText("INPUT");
                        RcptEmail.Attributes.Add("runat", "server");
                        RcptEmail.Attributes.Add("type", "email");
                        RcptEmail.Attributes.Add("placeholder", "Email");
                        RcptEmail.ID = "RcptEmail" + k.ToString();
                        RcptEmail.Style.Value = "width:100%; ";
                        RcptEmail.Attributes.Add("class", "form-control");
                        RcptEmail.Attributes.Add("onBlur", "validateEmail(this.id); return false;");
                        RcptEmail.Value = str_rcptarr[2].ToString();
                        div3.Controls.Add(RcptEmail);

                        HtmlGenericControl div4 = new HtmlGenericControl("div");
                        div4.Attributes.Add("runat", "server");
                        div4.Attributes.Add("class", "form-group text-center");
                        div4.Style.Value = "float:left;";

                        HtmlButton DelRcpt = new HtmlButton();
                        DelRcpt.Attributes.Add("runat", "server");
                        DelRcpt.Attributes.Add("title", "Remove Signer");
                        DelRcpt.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        DelRcpt.Attributes.Add("type", "button");
                        DelRcpt.Style.Value = "background:none;";
                        DelRcpt.ID = "DelRcpt" + k.ToString();
                        DelRcpt.Attributes.Add("onClick", "DeleteRcptRow(this.id); return false; ");
                        HtmlGenericControl IDelRcpt = new HtmlGenericControl("span");
                        IDelRcpt.Attributes.Add("runat", "server");
                        IDelRcpt.Attributes.Add("class", "icon-cross sidebar-icon");
                        DelRcpt.Controls.Add(IDelRcpt);
                        div4.Controls.Add(DelRcpt);

                        HtmlGenericControl div5 = new HtmlGenericControl("div");
                        div5.Attributes.Add("class", "form-group text-center");
                        div5.Style.Value = "float:left; padding-left:10px;";

                        HtmlButton btnNewRow = new HtmlButton();
                        btnNewRow.ID = "btnNewRow" + k.ToString();
                        btnNewRow.Attributes.Add("runat", "server");
                        btnNewRow.Attributes.Add("title", "Add Signer");
                        btnNewRow.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        btnNewRow.Attributes.Add("type", "button");
                        btnNewRow.Style.Value = "background:none; border-radius:50%;padding:0px; height:35px; width:35px;";
                        btnNewRow.Attributes.Add("onClick", "AddNewRcptRow(this.id); return false;");
                        HtmlGenericControl spsignadd = new HtmlGenericControl("span");
                        spsignadd.Attributes.Add("runat", "server");
                        spsignadd.Attributes.Add("class", "icon-plus sidebar-icon");
                        btnNewRow.Controls.Add(spsignadd);
                        div5.Controls.Add(btnNewRow);

                        div.Controls.Add(div1);
                        div.Controls.Add(div2);
                        div.Controls.Add(div3);
                        div.Controls.Add(div4);
                        div.Controls.Add(div5);

                        RcptMain.Controls.Add(div);
                    }
                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                }
                else if (Request[postEventArgumentID].Contains("AddUser"))
                {
                    // Clearing the stored list means AddUsers starts a new table, so the notify
                    // list becomes exactly the posted users.
                    this.ViewState["dtUser"] = null;
                    string UserFrom = hdnTokenIDs.Get("TOKENID").ToString();

                        // The argument splits on '::' into: 1 comma-separated user IDs, 2 matching
                        // names, 3 roles, and 4 which picker sent it. IDs and names are paired by
                        // index, so the names need at least as many entries as the IDs.
                        string[] UserIDs = Request[postEventArgumentID].ToString().Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] UserNames = Request[postEventArgumentID].ToString().Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] Roles = Request[postEventArgumentID].ToString().Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                        string UserClicked = Request[postEventArgumentID].ToString().Split(new string[] { "::" }, StringSplitOptions.None)[4];

                        for (int i = 0; i < UserIDs.Length; i++)
                        {
                            AddUsers(UserIDs[i].Trim(), UserNames[i].Trim());
                        }

                        // Only the NOTIFYUSER picker is bound, and its update panel is refreshed
                        // so the new list renders in a partial postback.
                        if (UserClicked == "NOTIFYUSER")
                        {
                            AttachNotifyUser.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                            string tmpDepList = AttachNotifyUser.GetItemList;
                            Boolean tmpIsShowWorkFlowUsers = AttachNotifyUser.ShowWorkflowUser;
                            Boolean tmpIsTriggeredByUser = AttachNotifyUser.IsTriggeredByUser;
                            Boolean tmpShowOnlyInitiator = AttachNotifyUser.ShowOnlyInitiator;
                            upNotifyUser.Update();
                        }

                        if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                        {
                            btnLocation.Visible = false;
                        }
                        else
                        {
                            btnLocation.Visible = true;
                        }
                }
                else if (Request[postEventArgumentID].Contains("RemoveItem"))
                {
                    // The argument splits on '##' into: 1 the picker name and 2 the attachment ID
                    // of the entry to remove.
                    this.ViewState["dtUser"] = null;
                    string UserFrom = Request[postEventArgumentID].ToString().Split(new string[] { "##" }, StringSplitOptions.None)[1];
                    string strAttachmentID = Request[postEventArgumentID].ToString().Split(new string[] { "##" }, StringSplitOptions.None)[2];
                    if (UserFrom.ToString() == "NOTIFYUSER")
                    {
                        // Removes the entry from the table the control currently holds, then binds
                        // the result back to it.
                        DataTable dt = AttachNotifyUser.getItemSource;
                        RemoveUser(strAttachmentID, dt);
                        AttachNotifyUser.AssignDatasource = (DataTable)this.ViewState["dtUser"];
                        string tmpDepList = AttachNotifyUser.GetItemList;
                        Boolean tmpIsShowWorkFlowUsers = AttachNotifyUser.ShowWorkflowUser;
                        Boolean tmpIsTriggeredByUser = AttachNotifyUser.IsTriggeredByUser;
                        Boolean tmpShowOnlyInitiator = AttachNotifyUser.ShowOnlyInitiator;
                        upNotifyUser.Update();
                    }

                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                }
                else if (Request[postEventArgumentID].StartsWith("ADDMORE##"))
                {
                    string FFID = Request[postEventArgumentID].Replace("ADDMORE##", "");
                    sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                    if (FFID.Contains(","))
                    { FileIDs = FFID.Split(','); }
                    else
                    { FileIDs = new string[] { FFID }; }

                    string status = "";

                    // AddDocument changes the session file table itself and returns either SUCCESS
                    // or a message text.
                    status = AddDocument((DataTable)Session["DTFILES_" + sharetoken]);
                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                    upFileTable.Update();
                    // Any result other than SUCCESS is shown in a client-side error alert. The
                    // text is placed inside single quotes in the script.
                    if (status != "SUCCESS")
                    {
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "ShowAlertError('" + status + "')", true);
                    }
                }
                else if (Request[postEventArgumentID].StartsWith("DELETEFILE"))
                {
                    string FFID = Request[postEventArgumentID].Replace("DELETEFILE##", "");
                    btnDeleteFile_click(FFID);
                    if (hdnTokenIDs.Get("MODE").ToString() == "NEW_WINDOWS")
                    {
                        btnLocation.Visible = false;
                    }
                    else
                    {
                        btnLocation.Visible = true;
                    }
                    upFileTable.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Closes whichever connection objDB last opened if a branch exited early or threw
                // an exception.
                if (objDB != null && objDB.blnConOpen == true)
                {
                    objDB.closeConnection();
                }
            }
        }

        #region Add Document
        /// <summary>
        /// Adds the IDs in FileIDs to the given file table and redraws the table. It skips files
        /// already listed, files found in SIGNREQUEST_FILEINFO, files under retention, IDs not
        /// starting with FL, and non-PDFs. It returns SUCCESS or the most important message, and
        /// FAILURE if an exception is thrown.
        /// </summary>
        private string AddDocument(DataTable dtFile)
        {
            try
            {
                string FileName = "";
                Boolean IsSignReq = false;
                Boolean isDeleteFile = false;
                Boolean file_format = false;
                string limitMsg = "";
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                foreach (string ID in FileIDs)
                {
                    // The limit is checked before each ID. For example, with 14 rows and three
                    // IDs, the first is added to reach 15, then the limit message is set and the
                    // rest are not examined.
                    if (dtFile.Rows.Count >= 15)
                    {
                        limitMsg = Resources.messages.A478;
                        break;
                    }
                    // Duplicates are skipped silently and do not change the returned message.
                    if (!IsFileExists(dtFile, ID))
                    {
                        if (IsSignRequest(ID))
                        {
                            IsSignReq = true;
                        }
                        else
                        {
                            DataTable dt = new DataTable();
                            // A file under retention is not added; its flag makes the method
                            // return the SS_5 message unless a message of higher priority applies.
                            if (!Common.IsRetentionApplied(ID))
                            {
                                // Only file IDs starting with FL are looked up, and any other ID
                                // is ignored without a message. A 15-character ID reads a name
                                // from FILEVERSION, and other lengths read the CONTAINER row.
                                if (ID.StartsWith("FL"))
                                {
                                    if (ID.Length == 15)
                                    {
                                        FileName = objDB.cmdExecuteScalar("SELECT SAVEASEXTNAME AS FILENAME FROM FILEVERSION WHERE FILEID='" + ID.Trim().Replace("'", "''") + "'", false).ToString();
                                    }
                                    else
                                    {
                                        dt = objDB.cmdDataTable("SELECT FILENAME,FILEID, FILESIZE, PAGECOUNT FROM CONTAINER WHERE FILEID ='" + ID.Trim().Replace("'", "''") + "'");
                                    }
                                    if (dt.Rows.Count > 0)
                                    {
                                        FileName = dt.Rows[0]["FILENAME"].ToString();
                                        if (FileName.ToUpper().EndsWith(".PDF"))
                                        {
                                            DataRow dr_to_file = dtFile.NewRow();
                                            dr_to_file["ICON"] = ".pdf";
                                            dr_to_file["FILEID"] = ID;
                                            dr_to_file["FILENAME"] = FileName;
                                            dr_to_file["FILESIZE"] = dt.Rows[0]["FILESIZE"].ToString();
                                            dr_to_file["PAGECOUNT"] = dt.Rows[0]["PAGECOUNT"].ToString();
                                            string tmpsize = dr_to_file["FILESIZE"].ToString();

                                            // Same byte-to-kilobyte conversion as on first load.
                                            // For example, 2560 bytes is 2.5, which rounds to 2
                                            // KB.
                                            tmpsize = Convert.ToInt32((Convert.ToDouble(tmpsize) / 1024)).ToString() + " KB";
                                            if (tmpsize == "0 KB")
                                            {
                                                dr_to_file["DISPLAYSIZE"] = "1 KB";
                                            }
                                            else
                                            {
                                                dr_to_file["DISPLAYSIZE"] = tmpsize;
                                            }
                                            dtFile.Rows.Add(dr_to_file);
                                        }
                                        else
                                        { file_format = true; }
                                    }
                                }

                            }
                            else
                            {
                                isDeleteFile = true;
                            }
                        }
                    }
                }

                objDB.closeConnection();
                objDB.Dispose();

                // The table is saved and redrawn before a message is chosen, so files added before
                // a limit or warning stay selected.
                string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();

                Session["DTFILES_" + sharetoken] = dtFile;

                RefreshFiledata(dtFile);
                // Message priority is: limit reached, then already in a sign request (plus the
                // non-PDF note if needed), then retention, then non-PDF only, and otherwise
                // SUCCESS.
                if (limitMsg != "")
                { return limitMsg; }
                if (IsSignReq)
                {
                    string retval = Resources.messages.A482;
                    if (file_format)
                    { retval += "One or more selected files were not PDF and hence were removed. Select only PDF files for Signature Request."; }
                    return retval;
                }
                else if (isDeleteFile)
                {
                    return Resources.messages.SS_5;
                }
                else if (file_format)
                {
                    return "One or more selected files were not PDF and hence were removed. Select only PDF files for Signature Request.";
                }
                return "SUCCESS";
            }
            catch (Exception)
            {
                if (objDB != null && objDB.blnConOpen == true)
                { objDB.closeConnection(); }
                return "FAILURE";
            }
        }

        #endregion

        /// <summary>
        /// Loads a template by ID and applies its password, expiry, message and signers to the
        /// form, then redraws the file table from the session. str_recp is the signer list posted
        /// by the client. When it is null, signer colours come from the palette by position;
        /// otherwise each signer keeps the colour posted for the same email.
        /// </summary>
        private void LoadSignReqTemplate(string tempid, string[] str_recp)
        {
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            SignRequestTemplate SignReqTemp = new SignRequestTemplate(ref objDB);
            SignReqTemp.GetTemplateDetails(tempid);
            objDB.closeConnection();
            objDB.Dispose();

            // A template ID of -1 after GetTemplateDetails leaves every field unchanged, including
            // the file table.
            if (SignReqTemp.Templateid != "-1")
            {
                if (SignReqTemp.ReqPswd == true)
                {
                    chkPswd.Checked = true;
                    txtPswd.Disabled = false;
                    txtPswd.Attributes.Add("value", SignReqTemp.Password);
                }
                else
                {
                    chkPswd.Checked = false;
                    txtPswd.Attributes.Add("value", "");
                    txtPswd.Disabled = true;
                }

                // Expiry is stored as a day count and turned back into a date relative to today.
                // For example, a duration of 3 gives today's date plus three days.
                if (SignReqTemp.Expiry == true)
                {
                    ChkExpiry.Checked = true;
                    DateTime d = DateTime.Now.AddDays(SignReqTemp.Expiry_Duration);
                    ExpiryDate.Attributes.Add("value", d.Date.ToString("yyyy-MM-dd"));
                    ExpiryDate.Disabled = false;
                }
                else
                {
                    ChkExpiry.Checked = false;
                    ExpiryDate.Disabled = true;
                }

                // Turns the HTML break tags stored by the save path back into CRLF for the
                // textarea.
                txtMessage.Value = SignReqTemp.Message.Replace("<br/>", "\r\n");

                // Signer rows are replaced only when the template holds emails. Names and emails
                // are split on '♠' and paired by index.
                if (SignReqTemp.RecipientEmailID != "")
                { 
                    var reorid = SignReqTemp.Recp_Order.Split(',');
                    string[] str_recipientname = SignReqTemp.RecipientName.Split('♠');
                    string[] str_recipientids = SignReqTemp.RecipientEmailID.Split('♠');
                    RcptMain.Controls.Clear();
                    // The signer counter follows the number of names in the template.
                    hdnTokenIDs.Set("RCPTCNTR", str_recipientname.Count());
                    for (int k = 0; k <= str_recipientname.Count() - 1; k++)
                    {
                        var div = new HtmlGenericControl("div");
                        div.Attributes.Add("runat", "server");
                        div.ID = "RcptRow" + k.ToString();
                        div.Style.Value = "float:left; width:100%;";

                        HtmlGenericControl div1 = new HtmlGenericControl("div");
                        div1.Attributes.Add("runat", "server");
                        div1.ID = "RcptDiv" + k.ToString();
                        div1.Style.Value = "float:left;";
                        div1.Attributes.Add("class", "form-group text-center");

                        HtmlButton Rcptmovebtn = new HtmlButton();
                        Rcptmovebtn.Attributes.Add("runat", "server");
                        Rcptmovebtn.Attributes.Add("type", "button");
                        Rcptmovebtn.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        // Fallback colour when the posted list has no signer with this email.
                        string color = "#c8ea96";
                        if (str_recp == null)
                        {
                            if (k < 20)
                            {
                                color = arrmastercolortable[k].ToString();
                            }
                            else
                            {
                                // Wraps indexes past the 20-colour palette. For example, signer
                                // index 23 becomes 3 and gets the fourth colour.
                                var quatre = k;
                                while (quatre >= 20)
                                {
                                    quatre = quatre - 20;
                                }
                                color = arrmastercolortable[quatre].ToString();
                            }
                        }
                        else
                        {
                            // Matches by email against part 2 of each posted signer. If several
                            // posted rows share the email, the last one wins.
                            for (int z = 0; z <= str_recp.Count() - 1; z++)
                            {
                                string[] str_rcptarr = str_recp[z].Split('♠');
                                if (str_recipientids[k] == str_rcptarr[2])
                                {
                                    color = str_rcptarr[3];
                                }
                            }
                        }
                        Rcptmovebtn.Style.Value = "background:" + color + "; width:40px;";
                        Rcptmovebtn.InnerText = (k + 1).ToString();
                        Rcptmovebtn.ID = "Rcptmovebtn" + k.ToString();
                        div1.Controls.Add(Rcptmovebtn);

                        HtmlGenericControl div2 = new HtmlGenericControl("div");
                        div2.Attributes.Add("runat", "server");
                        div2.Attributes.Add("class", "form-group text-center");
                        div2.Style.Value = "float:left; padding-left:10px;width:41%";

                        HtmlGenericControl rdiv = new HtmlGenericControl("div");
                        rdiv.Attributes.Add("runat", "server");
                        rdiv.Style.Value = "position:relative;";
                        div2.Controls.Add(rdiv);

                        HtmlInputText RcptName = new HtmlInputText("text");
                        RcptName.Attributes.Add("runat", "server");
                        RcptName.Attributes.Add("placeholder", "Name");
                        RcptName.Attributes.Add("class", "form-control");
                        RcptName.Style.Value = "width:100%;";
                        RcptName.ID = "RcptName" + k.ToString();
                        rdiv.Controls.Add(RcptName);
                        RcptName.Value = str_recipientname[k].ToString();

                        HtmlButton AdrsBkbtn = new HtmlButton();
                        AdrsBkbtn.Attributes.Add("runat", "server");
                        AdrsBkbtn.Attributes.Add("type", "button");
                        AdrsBkbtn.Attributes.Add("title", "Address Book");
                        AdrsBkbtn.ID = "AdrsBkbtn" + k.ToString();
                        AdrsBkbtn.Style.Value = "position:absolute;top:0px;right:0px;width:40px;height:100%;zIndex:100; background:none;  ";
                        AdrsBkbtn.Attributes.Add("class", "form-control btn-outline-primary waves-effect waves-themed");
                        AdrsBkbtn.Attributes.Add("onClick", "btnAdrsBook_click(this.id); return false; ");
                        HtmlGenericControl ICrec = new HtmlGenericControl("span");
                        ICrec.Attributes.Add("runat", "server");
                        ICrec.Attributes.Add("class", "icon-contact_mail sidebar-icon");
                        AdrsBkbtn.Controls.Add(ICrec);
                        rdiv.Controls.Add(AdrsBkbtn);


                        HtmlGenericControl div3 = new HtmlGenericControl("div");
                        div3.Attributes.Add("runat", "server");
                        div3.Attributes.Add("class", "form-group text-center");
                        div3.Style.Value = "float:left; padding-left:10px; padding-right:10px; width:41%";

                        HtmlInputText RcptEmail = new HtmlInputText("INPUT");
                        RcptEmail.Attributes.Add("type", "email");
                        RcptEmail.Attributes.Add("runat", "server");
                        RcptEmail.Attributes.Add("placeholder", "Email");
                        RcptEmail.ID = "RcptEmail" + k.ToString();
                        RcptEmail.Style.Value = "width:100%; ";
                        RcptEmail.Attributes.Add("class", "form-control");
                        RcptEmail.Attributes.Add("onBlur", "validateEmail(this.id); return false;");
                        RcptEmail.Value = str_recipientids[k].ToString();
                        div3.Controls.Add(RcptEmail);

                        HtmlGenericControl div4 = new HtmlGenericControl("div");
                        div4.Attributes.Add("runat", "server");
                        div4.Attributes.Add("class", "form-group text-center");
                        div4.Style.Value = "float:left;";

                        HtmlButton DelRcpt = new HtmlButton();
                        DelRcpt.Attributes.Add("runat", "server");
                        DelRcpt.Attributes.Add("title", "Remove Signer");
                        DelRcpt.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        DelRcpt.Attributes.Add("type", "button");
                        DelRcpt.Style.Value = "background:none;";
                        DelRcpt.ID = "DelRcpt" + k.ToString();
                        DelRcpt.Attributes.Add("onClick", "DeleteRcptRow(this.id); return false; ");
                        HtmlGenericControl IDelRcpt = new HtmlGenericControl("span");
                        IDelRcpt.Attributes.Add("runat", "server");
                        IDelRcpt.Attributes.Add("class", "icon-cross sidebar-icon");
                        DelRcpt.Controls.Add(IDelRcpt);
                        div4.Controls.Add(DelRcpt);

                        HtmlGenericControl div5 = new HtmlGenericControl("div");
                        div5.Attributes.Add("runat", "server");
                        div5.Attributes.Add("class", "form-group text-center");
                        div5.Style.Value = "float:left; padding-left:10px;";

                        HtmlButton btnNewRow = new HtmlButton();
                        btnNewRow.ID = "btnNewRow" + k.ToString();
                        btnNewRow.Attributes.Add("runat", "server");
                        btnNewRow.Attributes.Add("title", "Add Signer");
                        btnNewRow.Attributes.Add("class", "btn btn-outline-primary waves-effect waves-themed");
                        btnNewRow.Attributes.Add("type", "button");
                        btnNewRow.Style.Value = "background:none; border-radius:50%;padding:0px; height:35px; width:35px;";
                        btnNewRow.Attributes.Add("onClick", "AddNewRcptRow(this.id); return false;");
                        HtmlGenericControl spsignadd = new HtmlGenericControl("span");
                        spsignadd.Attributes.Add("runat", "server");
                        spsignadd.Attributes.Add("class", "icon-plus sidebar-icon");
                        btnNewRow.Controls.Add(spsignadd);
                        div5.Controls.Add(btnNewRow);

                        div.Controls.Add(div1);
                        div.Controls.Add(div2);
                        div.Controls.Add(div3);
                        div.Controls.Add(div4);
                        div.Controls.Add(div5);

                        RcptMain.Controls.Add(div);
                    }
                }
                // The file table is redrawn whenever a template is applied.
                string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                DataTable dtfiles = (DataTable)Session["DTFILES_" + sharetoken];
                if (dtfiles != null)
                {
                    FileTable.Rows.Clear();
                    RefreshFiledata(dtfiles);
                }                
            }
        }

        #region RefreshFileData
        /// <summary>
        /// Appends one table row per PDF entry in the given table. It does not clear FileTable, so
        /// callers that may already hold rows clear it first. DISPLAYSIZE must already be filled,
        /// as both table-building paths do.
        /// </summary>
        private void RefreshFiledata(DataTable dtfiles)
        {
            foreach (DataRow dr in dtfiles.Rows)
            {
                if (dr["FILENAME"].ToString().ToUpper().EndsWith(".PDF"))
                {
                    HtmlTableRow r1 = new HtmlTableRow();
                    HtmlTableCell c1 = new HtmlTableCell();
                    HtmlTableCell c2 = new HtmlTableCell();
                    HtmlTableCell c3 = new HtmlTableCell();
                    HtmlTableCell c4 = new HtmlTableCell();
                    HtmlTableCell c5 = new HtmlTableCell();

                    r1.ID = "htrow_" + dr["FILEID"].ToString();
                    r1.Attributes["style"] = "border:1px solid lightgray";

                    c1.Width = "20px";
                    c1.Align = "Center";
                    c1.Attributes["style"] = "padding-left:3px !important; padding-right:0px; padding-top:0px; border-left: none;border-right: none;";   // padding-left once: Mono refuses a style naming it twice (browsers apply the !important one)

                    System.Web.UI.WebControls.Image i = new System.Web.UI.WebControls.Image();
                    i.ImageUrl = "../images/Folder/pdf.png";
                    c1.Controls.Add(i);

                    c2.Width = "20px";
                    c2.Align = "Center";

                    HtmlButton btnDelDispFile = new HtmlButton();
                    btnDelDispFile.Attributes.Add("type", "button");
                    btnDelDispFile.ID = "btn" + dr["FILEID"].ToString().ToUpper();
                    btnDelDispFile.Attributes["class"] = "icon-cross";
                    btnDelDispFile.Attributes["style"] = "font-size:16px;border:none; background-color:transparent;";
                    btnDelDispFile.Attributes.Add("runat", "server");
                    btnDelDispFile.Attributes.Add("onClick", "DeleteFile(this.id)");
                    c2.Controls.Add(btnDelDispFile);
                    c2.Attributes["style"] = "padding: 10px;border-left: none;border-right: none;";

                    c3.InnerText = dr["FILENAME"].ToString();
                    c3.Width = "55%";
                    c3.Attributes["style"] = "padding: 10px;border-left: none;border-right: none;";

                    c5.InnerText = dr["PAGECOUNT"].ToString() + " pg";
                    c5.Width = "15%";
                    c5.Attributes["style"] = "text-align:right;padding: 10px;border-left: none;border-right: none;";

                    c4.InnerText = dr["DISPLAYSIZE"].ToString();

                    c4.Width = "20%";
                    c4.Attributes["style"] = "text-align:right;padding: 10px;border-left: none;border-right: none;";

                    r1.Cells.Add(c1);
                    r1.Cells.Add(c3);
                    r1.Cells.Add(c5);
                    r1.Cells.Add(c4);
                    r1.Cells.Add(c2);
                    r1.Height = "30px";
                    FileTable.Rows.Add(r1);
                }
            }
        }
        #endregion

        #region File Exist Checking
        /// <summary>
        /// Linear scan that compares FILEID with an exact string comparison. It returns false if
        /// the table is empty or an error occurs.
        /// </summary>
        private Boolean IsFileExists(DataTable dtFile, string ID)
        {
            try
            {
                for (int i = 0; i <= dtFile.Rows.Count - 1; i++)
                {
                    if (ID == dtFile.Rows[i]["FILEID"].ToString())
                    {
                        return true;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
        #endregion

        #region Check SignRequest Files
        /// <summary>
        /// Returns true when the file ID already has rows in SIGNREQUEST_FILEINFO. A path is
        /// reduced to its last segment first, and IDs starting with FD return false without a
        /// query. Errors are displayed and treated as false.
        /// </summary>
        private Boolean IsSignRequest(string FFID)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                if (FFID.Contains("\\"))
                {
                    FFID = Path.GetFileName(FFID);
                }
                objDB.OpenConnection();
                // The connection is opened before this check, so the finally block closes it even
                // on the early FD return.
                if (FFID.StartsWith("FD"))
                {
                    return false;
                }
                else if (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID='" + FFID.Replace("'", "''") + "'", false).ToString()) > 0)
                {
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (objDB.blnConOpen == true)
                {
                    objDB.closeConnection();
                }
            }
        }
        #endregion
        #region Remove User
        /// <summary>
        /// Removes every notify entry whose ATTACHMENTID equals the given ID, then stores the table
        /// both in ViewState and in Session under the token.
        /// </summary>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {
                // Walks backwards so that RemoveAt does not shift rows that have not been checked
                // yet.
                for (int i = dtDoc.Rows.Count - 1; i >= 0; i--)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                    }
                }
                string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                this.ViewState["dtUser"] = dtDoc;
                Session["dtUser_" + sharetoken] = dtDoc;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Add Users
        /// <summary>
        /// Appends one notify entry to the table kept in ViewState, creating the six columns on
        /// first use, and saves it to ViewState and Session. The ID prefix chooses the icon: WR
        /// uses workflow icons with two IDs that have their own images, UR a user icon and GR a
        /// group icon.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dt = new DataTable();
                // A null ViewState entry means a fresh table. The AddUser branch clears it on
                // purpose so the posted list replaces the old one.
                if (this.ViewState["dtUser"] == null)
                {
                    dt.Columns.Add("ICON", typeof(string));
                    dt.Columns.Add("ATTACHMENTNAME", typeof(string));
                    dt.Columns.Add("FILENAMEPATH", typeof(string));
                    dt.Columns.Add("ATTACHMENTID", typeof(string));
                    dt.Columns.Add("SRNO", typeof(string));
                    dt.Columns.Add("ISCHECKOUT", typeof(string));
                }
                else
                {
                    dt = (DataTable)this.ViewState["dtUser"];
                }

                DataRow dr;
                // IDs with any other prefix add no row, but the table is still saved.
                if (UserID.Trim().StartsWith("WR"))
                {
                    dr = dt.NewRow();
                    if (UserID.Trim() == "WR0005")
                    {
                        dr["ICON"] = @"images\WorkFlow\wf-initiator.png";
                    }
                    else if (UserID.Trim() == "WR0006")
                    {
                        dr["ICON"] = @"images\WorkFlow\list_users.png";
                    }
                    else
                    {
                        dr["ICON"] = @"images\WorkFlow\Aqua_Ball.png";
                    }
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    dr = dt.NewRow();
                    dr["ICON"] = @"images\WorkFlow\user.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    dr = dt.NewRow();
                    dr["ICON"] = @"images\WorkFlow\group.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }
                this.ViewState["dtUser"] = dt;
                string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                Session["dtUser_" + sharetoken] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        } 

        #endregion

        #region btnDeleteFile_click
        /// <summary>
        /// Removes the first file row whose FILEID matches the posted button ID with btn removed,
        /// saves the table back to Session and redraws it. If no session table exists, nothing
        /// happens.
        /// </summary>
        protected void btnDeleteFile_click(string fid)
        {
            try
            {
                string sharetoken = hdnTokenIDs.Get("TOKENID").ToString();
                string FID = fid.Replace("btn", "");
                DataTable dtfiles = (DataTable)Session["DTFILES_" + sharetoken];
                if (dtfiles != null)
                {
                    var FileChildRows = dtfiles.Select("FILEID='" + FID.Replace("'", "''") + "'");
                    if (FileChildRows.Count() > 0)
                    {
                        dtfiles.Rows.Remove(FileChildRows[0]);
                    }
                    Session["DTFILES_" + sharetoken] = dtfiles;
                    RefreshFiledata(dtfiles);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        /// <summary>
        /// Page method called from client script. It passes every argument to
        /// clsSignRequest.CreateSignatureRequest and returns its result as the string "true" or
        /// "false".
        /// </summary>
        [WebMethod]
        public static string CreateSignatureRequest(object SID, object images, string fid, string signreqinfo, string tokenid, string Rcptdata)
        {           
            string retVal = "";
            if (clsSignRequest.CreateSignatureRequest(SID, images, fid, signreqinfo, tokenid, Rcptdata))
            { retVal = "true"; }
            else
            { retVal = "false"; }
            return retVal;
        }

        /// <summary>
        /// Page method that clears the temp-table entry for a token through clsSignRequest. It
        /// returns the string "true" or "false".
        /// </summary>
        [WebMethod]
        public static string ClearSignReqTempTable(string tokenid)
        {
            string retVal = "";
            if (clsSignRequest.ClearSignReqTempTable(tokenid))
            { retVal = "true"; }
            else
            { retVal = "false"; }
            return retVal;
        }

        #region GetImportFilesBlankTable

        /// <summary>
        /// Builds the empty file table kept in Session: ICON, FILEID, FILENAME, PAGECOUNT,
        /// FILESIZE, DISPLAYSIZE and a Boolean MODE column. It returns null if building fails.
        /// </summary>
        private DataTable GetImportFilesBlankTable()
        {
            try
            {
                DataTable dtFile = new DataTable("SIGNREQFILES");
                dtFile.Columns.Add(new DataColumn("ICON"));
                dtFile.Columns.Add(new DataColumn("FILEID"));
                dtFile.Columns.Add(new DataColumn("FILENAME"));
                dtFile.Columns.Add(new DataColumn("PAGECOUNT"));
                dtFile.Columns.Add(new DataColumn("FILESIZE"));
                dtFile.Columns.Add(new DataColumn("DISPLAYSIZE"));
                dtFile.Columns.Add(new DataColumn("MODE", typeof(Boolean)));

                // FILEID is the primary key, so adding a second row with the same ID throws.
                // AddDocument avoids this by calling IsFileExists first.
                dtFile.PrimaryKey = new DataColumn[] { dtFile.Columns["FILEID"] };
                return dtFile;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        #endregion
    }
}
