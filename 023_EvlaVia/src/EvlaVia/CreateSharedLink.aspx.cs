/*
 * Runs a page that builds, edits or resends a shared link for a set of files and folders, with
 * options for recipient info, a password, blocking downloads, an expiry date and a PDF watermark.
 * On the first request it reads FFID, TOKENID and MODE from the query string, puts the
 * profile/property table into Session["dtindex"], and loads the ShareLink object into
 * Session["OBJSL"] and the attachment grid's table into Session["ShareGridData"]. Later postbacks
 * rely only on those session entries, because the page's fields are rebuilt empty on each request.
 * A postback argument starting with "ADDMORE##" adds files to the grid, and one starting with
 * "SHARE##" checks the watermark choice and calls PerformSave. PerformSave copies the controls
 * into the session ShareLink and saves it inside a transaction.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using DevExpress.Web;
using System.Threading;
using System.Globalization;
using System.Linq;
using MenuItem = DevExpress.Web.MenuItem;


namespace EvlaVia
{
    public class CreateSharedLink : System.Web.UI.Page
    {
        /// <summary>
        /// Comma-separated file and folder IDs taken from the query string, or from the stored link
        /// when reopening; it is set only while the first request is handled.
        /// </summary>
        private string FFID;
        /// <summary>
        /// IDs that AddDocument walks through; Page_Load, the ADDMORE postback and ReopenSharedLink
        /// fill it by splitting on commas before AddDocument runs.
        /// </summary>
        private string[] FileIDs;
        /// <summary>
        /// Connection wrapper; Page_Load, AddDocument and PerformSave each assign a new instance,
        /// then open and close it around their own queries.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;
        private string appPath;
        /// <summary>
        /// "N" creates a new link, "E" edits an existing one and "R" resends one; any other value
        /// leaves the link object unset.
        /// </summary>
        private string OpMode;
        private string TokenID;
        protected JalraVex.MelranexSharedLink.ShareLink objSharedLink;
        protected HtmlForm form1;
        protected ASPxLabel lblEmail;
        protected ScriptManager ScriptManager1;
        protected HiddenField hdnTokenID;
        protected ASPxHiddenField hfWatermark;
        protected HtmlTableRow tr1;
        protected ASPxLabel ASPxLabel1;
        protected ASPxButton btnFileCount;
        protected HtmlTableRow tr2;
        protected ASPxTextBox txtTokenID;
        protected HtmlTableRow tr3;
        protected ASPxButton ASPxButton1;
        protected HtmlTableRow tr4;
        protected ASPxLabel ASPxLabel2;
        protected HtmlTableRow tr5;
        protected ASPxCheckBox chkReqRecInfo;
        protected ASPxCheckBox chkPassword;
        protected ASPxTextBox txtPassword;
        protected ASPxTextBox txtPasswordShow;
        protected ASPxCheckBox chkDisableDownload;
        protected ASPxCheckBox chkExpiry;
        protected ASPxDateEdit dtExpiry;
        protected ASPxCheckBox chkWatermarkPDF;
        protected HtmlGenericControl divComments;
        protected ASPxImage ImgWatermark;
        protected ASPxHint hintWatermark;
        protected ASPxComboBox txtWatermarkpdf;
        protected ASPxMenu ASPxMenu1;
        protected HtmlTableRow tr6;
        protected ASPxLabel ASPxLabel3;
        protected ASPxLabel ASPxLabel4;
        protected ASPxTextBox txtemail;
        protected ASPxTokenBox tknEmail;
        protected ASPxLabel ASPxLabel5;
        protected ASPxTextBox txtSubject;
        protected ASPxLabel ASPxLabel6;
        protected ASPxMemo txtShareComments;
        protected ASPxButton btnShare;
        protected ASPxButton btnCancel;
        protected HtmlTableRow tr7;
        protected ASPxButton btnAddMore;
        protected HtmlTableRow tr8;
        protected UpdatePanel UPFiles;
        protected ASPxGridView GrdAttachments;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;

        /// <summary>
        /// The culture is set from the LNCulture app setting before controls load, so dates and
        /// numbers posted back are parsed in that culture; passing false ignores the user's own
        /// overrides of that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs on every request, postbacks included, before any state is touched.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    FFID = string.IsNullOrEmpty(Request["FFID"]) ? "" : Request["FFID"].ToString().Trim();
                    TokenID = string.IsNullOrEmpty(Request["TOKENID"]) ? "" : Request["TOKENID"].ToString().Trim();
                    // Unlike FFID and TOKENID this has no empty check, so MODE must be in the
                    // query string on the first request.
                    OpMode = Request["MODE"].ToString().Trim();                    
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();


                    // Rows come sorted by profile name and then by each property's sequence within
                    // the profile; Generatemenus depends on the rows of one profile being next to
                    // each other.
                    DataTable dtProperty1 = objDB.cmdDataTable("SELECT PP.PROFILEID, PP.PROFILENAME, PR.PROPERTYID, PR.PROPERTYNAME FROM PROFILE PP, PROPERTIES PR, PROFILEPROPERTIES P WHERE PP.PROFILEID = P.PROFILEID AND P.PROPERTYID = PR.PROPERTYID ORDER BY PP.PROFILENAME,P.SEQUENCE");
                    // Must be stored before Generatemenus, Fillwatermarkcombo and
                    // Convert_PropID_NAME run, since all three read this table from Session.
                    Session["dtindex"] = dtProperty1;
                    Generatemenus();
                    Fillwatermarkcombo();
                    // Defaults are added first so each key exists even when SERVERSETTINGS has no
                    // row for it; the lookups below only overwrite them with Set.
                    hfWatermark.Add("ENFORCEWATERMARK", "FALSE");
                    hfWatermark.Add("WATERMARKTYPE", "0");
                    hfWatermark.Add("WATERMARKTEXT", "");
                    hfWatermark.Add("WATERMARKTEXT_FIXED", "");

                    DataTable dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT;
                    // One query reads all three watermark settings; each is then picked out with
                    // DataTable.Select by TAGNAME.
                    dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT = objDB.cmdDataTable("SELECT TAGNAME,TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ENFORCEWATERMARK' or TAGNAME='WATERMARKTYPE' or TAGNAME='WATERMARKTEXT'");
                    if (dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT.Rows.Count > 0)
                    {
                        DataRow[] drENFORCEWATERMARK = dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT.Select("TAGNAME='ENFORCEWATERMARK'");
                        DataRow[] drWATERMARKTYPE = dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT.Select("TAGNAME='WATERMARKTYPE'");
                        DataRow[] drWATERMARKTEXT = dtENFORCEWATERMARKAndWATERMARKTYPEAndWATERMARKTEXT.Select("TAGNAME='WATERMARKTEXT'");

                        if (drENFORCEWATERMARK.Length > 0)
                            hfWatermark.Set("ENFORCEWATERMARK", drENFORCEWATERMARK[0]["TAGVAL"].ToString());
                        if (drWATERMARKTYPE.Length > 0)
                            hfWatermark.Set("WATERMARKTYPE", drWATERMARKTYPE[0]["TAGVAL"].ToString());
                        if (drWATERMARKTEXT.Length > 0)
                        {
                            hfWatermark.Set("WATERMARKTEXT", drWATERMARKTEXT[0]["TAGVAL"].ToString());
                            // The raw setting keeps property IDs; the _FIXED copy shows them as
                            // <<name>> tokens, the same form the watermark combo uses.
                            hfWatermark.Set("WATERMARKTEXT_FIXED", Convert_PropID_NAME(drWATERMARKTEXT[0]["TAGVAL"].ToString()));
                        }
                    }

                    if (OpMode == "N")
                    {
                        // A new link defaults to expire in 30 days; allowing yesterday as the
                        // minimum keeps a date picked today valid whatever the time of day.
                        dtExpiry.Date = DateTime.Now.AddDays(30);
                        dtExpiry.MinDate = DateTime.Now.AddDays(-1);
                        // The token comes from the database function, so it exists before anything
                        // is saved; the link text and the later save both read it from hdnTokenID.
                        hdnTokenID.Value = objDB.cmdExecuteScalar("SELECT DBO.SHARE_GETTOKENID()", false).ToString();
                        objSharedLink = new JalraVex.MelranexSharedLink.ShareLink();
                        // Stored in Session because PerformSave runs on a later postback, when
                        // objSharedLink is no longer set.
                        Session["OBJSL"] = objSharedLink;
                        // For example FFID "FL1,FD2" gives two IDs, while "FL1" gives a
                        // one-element array; an empty FFID gives one empty ID.
                        if (FFID.Contains(","))
                        {
                            FileIDs = FFID.Split(',');
                        }
                        else
                        {
                            FileIDs = new string[] { FFID };
                        }
                    }
                    else if (OpMode == "R" || OpMode == "E")
                    {
                        // Fills the controls from the stored link and sets FFID and FileIDs from
                        // its DOCUMENTID.
                        ReopenSharedLink(OpMode);
                    }
                    //load email combo
                    DataTable dtEmail = objDB.cmdDataTable("SELECT * FROM (" +
                        "SELECT  EMAILID,ENAME,USERID,ROW_NUMBER() OVER (PARTITION BY EMAILID ORDER BY EMAILID) as RN " +
                        "FROM EMAILCOLLECTION WHERE USERID='" + Convert.ToString(clsAppSetting.ApplicationSetting.UserID).Replace("'", "''") + "' OR VISIBILITY =0) AS E WHERE E.RN=1");

                    // The token box shows ENAME to the user but its value is built from EMAILID,
                    // which PerformSave stores as RECIPIENTS.
                    tknEmail.TextField = "ENAME";
                    tknEmail.ValueField = "EMAILID";                    
                    tknEmail.DataSource = dtEmail;
                    tknEmail.DataBind();


                    // The empty table has FILEQUEUEID as its primary key; AddDocument fills it and
                    // stores it in Session.
                    DataTable dtFileLoad = GetImportFilesBlankTable();
                    GrdAttachments.ControlStyle.BackColor = Color.White;
                    GrdAttachments.SettingsText.EmptyDataRow = " ";

                    string WebHost = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                    // The link text is the WEBHOST server setting followed by the sharedlink.aspx
                    // page with the token as its tokenid query value.
                    txtTokenID.Text = WebHost + "/sharedlink.aspx?tokenid=" + hdnTokenID.Value;
                    // Closed here because AddDocument opens its own connection through the same
                    // field.
                    objDB.closeConnection();                  
                    

                    AddDocument(dtFileLoad);
                    
                    // Watermark options are only offered when the grid holds a PDF or a folder, as
                    // CheckIFPDFExists decides.
                    if (CheckIFPDFExists())
                    {
                        // When watermarks are enforced the box is ticked and locked. Type "0"
                        // still lets the user choose the text, and any other type fixes the text
                        // to the server setting shown with property names.
                        if (hfWatermark.Get("ENFORCEWATERMARK").ToString() == "TRUE")
                        {
                            chkWatermarkPDF.Checked = true;
                            chkWatermarkPDF.ClientEnabled = false;
                            if (hfWatermark.Get("WATERMARKTYPE").ToString() == "0")
                            {
                                txtWatermarkpdf.ClientEnabled = true;
                            }
                            else
                            {
                                txtWatermarkpdf.ClientEnabled = false;
                                txtWatermarkpdf.Text = Convert_PropID_NAME(hfWatermark.Get("WATERMARKTEXT").ToString());
                            }
                        }
                        else
                        {
                            chkWatermarkPDF.ClientEnabled = true;
                            if (chkWatermarkPDF.Checked)
                            {
                                txtWatermarkpdf.ClientEnabled = true;
                            }
                            else
                            {
                                txtWatermarkpdf.ClientEnabled = false;
                            }
                        }
                    }                        
                    else
                    {
                        chkWatermarkPDF.ClientEnabled = false;
                        chkWatermarkPDF.Checked = false;
                        txtWatermarkpdf.ClientEnabled = false;
                    }
                        

                    // A single folder (ID starting with FD) hides the file count button.
                    if (dtFileLoad.Rows.Count == 1 && dtFileLoad.Rows[0]["FILEQUEUEID"].ToString().StartsWith("FD"))
                    {
                        btnFileCount.ClientVisible = false;
                    }
                    // Only new links get a default subject: one file gives Shared_Subject1 with
                    // its name, and two or more give Shared_Subject2 with the first two names
                    // joined by a comma. Reopened links keep their stored subject.
                    if (OpMode == "N")
                    {
                        if (dtFileLoad.Rows.Count == 1)
                        {
                            txtSubject.Text = string.Format(Resources.Resource.Shared_Subject1, dtFileLoad.Rows[0]["FILENAME"].ToString());
                        }
                        else if (dtFileLoad.Rows.Count >= 2)
                        {
                            txtSubject.Text = string.Format(Resources.Resource.Shared_Subject2, dtFileLoad.Rows[0]["FILENAME"].ToString() + "," + dtFileLoad.Rows[1]["FILENAME"].ToString());
                        }
                    }


                    // Counts the rows in the session table, which AddDocument has just stored.
                    btnFileCount.Text = string.Format(Resources.Resource.ShareFiles, ((DataTable)Session["ShareGridData"]).Rows.Count);
                }
                else if (Request[postEventArgumentID].StartsWith("ADDMORE##"))
                {
                    // The text after the prefix is a comma-separated ID list, split the same way
                    // as FFID on the first request.
                    string FFIDS = Request[postEventArgumentID].Replace("ADDMORE##", "");
                    if (FFIDS.Contains(","))
                    {
                        FileIDs = FFIDS.Split(',');
                    }
                    else
                    {
                        FileIDs = new string[] { FFIDS };
                    }
                    bool hasaddedpdf = false;
                    // Adds to the existing session table, so files already listed are kept and
                    // duplicates are skipped.
                    AddDocument((DataTable)Session["ShareGridData"]);
                    hasaddedpdf = CheckIFPDFExists();
                    GrdAttachments.ClientVisible = true;
                    // Only the update panel that holds the grid is refreshed.
                    UPFiles.Update();
                    // The bool becomes "True" or "False" in the script, and the file count text is
                    // formatted from the resource with the new row count.
                    string script1 = string.Format("UpdateFileCount('{0}','{1}'); ", string.Format(Resources.Resource.ShareFiles, ((DataTable)Session["ShareGridData"]).Rows.Count), hasaddedpdf);
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", script1, true);
                }
                else if (Request[postEventArgumentID].StartsWith("SHARE##"))
                {
                    // Guards against a watermark request when no PDF or folder is left, for
                    // example after removing the only PDF; the box is cleared and the message is
                    // shown instead of saving.
                    if (chkWatermarkPDF.Checked && CheckIFPDFExists() == false)
                    {
                        GrdAttachments.DataSource = ((DataTable)Session["ShareGridData"]);
                        GrdAttachments.DataBind();                        
                        chkWatermarkPDF.ClientEnabled = false;                        
                        chkWatermarkPDF.Checked = false;
                        txtWatermarkpdf.ClientEnabled = false;
                        UPFiles.Update();
                        string script1 = string.Format("ShowMessage('{0}');", Resources.messages.A489);
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", script1, true);
                    }
                    else if (PerformSave())
                    {
                        string script1 = string.Format("CloseSharedWindow();");
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", script1, true);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Lists up to the 100 most recent links that have a watermark, newest first; Distinct runs
        /// after TOP 100, so repeated values can leave fewer than 100 entries.
        /// </summary>
        private void Fillwatermarkcombo()
        {
            try
            {
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // Uses a local connection object rather than the objDB field.
                var watermarklist = objDB.cmdDataTable("SELECT TOP 100 WATERMARKID FROM  SHARE_LINKS WHERE WATERMARKID <>'' ORDER BY CREATIONDATE DESC").AsEnumerable()
                                   .Select(t => t["WATERMARKID"])
                                   .Distinct();

                foreach (string item in watermarklist)
                {
                    // Each stored watermark ID string is shown with its property IDs replaced by
                    // <<name>> tokens.
                    txtWatermarkpdf.Items.Add(Convert_PropID_NAME(item));
                }
                objDB.closeConnection();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Builds the index-value submenu under the first top-level menu item: one child per
        /// profile, each holding one &lt;&lt;PROPERTYNAME&gt;&gt; item per property. Nothing is
        /// built if no item named miIndexValues exists.
        /// </summary>
        private void Generatemenus()
        {
            try
            {
                MenuItem var_MenuItem = null;
                DataTable dt = (DataTable)Session["dtIndex"];

                foreach (MenuItem m in ASPxMenu1.Items[0].Items)
                {
                    if (m.Name == "miIndexValues")
                    {
                        var_MenuItem = m;
                        break;
                    }
                }
                if (var_MenuItem != null)
                {
                    // Cleared first so the submenu is rebuilt rather than appended to.
                    var_MenuItem.Items.Clear();
                    MenuItem mi_prof = new MenuItem();
                    string prevprofileid = "";
                    int count = 0;
                    foreach (DataRow dr in dt.Rows)
                    {
                        count++;
                        // A new profile item starts whenever PROFILEID changes from the previous
                        // row. For example rows A/p1, A/p2, B/p3 give profile A with two
                        // properties and profile B with one.
                        if (prevprofileid == "" || prevprofileid != dr["PROFILEID"].ToString())
                        {
                            mi_prof = new MenuItem();
                            mi_prof.Text = dr["PROFILENAME"].ToString();
                            mi_prof.Name = "";
                            var_MenuItem.Items.Add(mi_prof);

                            MenuItem mi_prop = new MenuItem();
                            mi_prop.Text = "<<" + dr["PROPERTYNAME"].ToString() + ">>";
                            // The item's Name holds the bare property name, while its Text holds
                            // the <<name>> form.
                            mi_prop.Name = dr["PROPERTYNAME"].ToString();
                            var_MenuItem.EnableScrolling = true;
                            mi_prof.Items.Add(mi_prop);
                        }
                        else
                        {
                            MenuItem mi_prop = new MenuItem();
                            mi_prop.Text = "<<" + dr["PROPERTYNAME"].ToString() + ">>";
                            mi_prop.Name = dr["PROPERTYNAME"].ToString();
                            var_MenuItem.EnableScrolling = true;
                            mi_prof.Items.Add(mi_prop);
                        }
                        prevprofileid = dr["PROFILEID"].ToString();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Loads the stored link by token, puts it in Session for PerformSave, and copies its
        /// settings into the controls. Mode decides whether those controls can be changed.
        /// </summary>
        private void ReopenSharedLink(string mode)
        {
            try
            {
                hdnTokenID.Value = TokenID;
                objSharedLink = new JalraVex.MelranexSharedLink.ShareLink(TokenID);
                Session["OBJSL"] = objSharedLink;
                // Resend mode locks all sharing options and hides rows tr1 to tr8.
                if (mode == "R")
                {
                    chkReqRecInfo.ClientEnabled = false;
                    chkDisableDownload.ClientEnabled = false;
                    chkExpiry.ClientEnabled = false;
                    chkPassword.ClientEnabled = false;
                    txtPassword.ClientEnabled = false;
                    dtExpiry.ClientEnabled = false;
                    btnAddMore.ClientEnabled = false;
                    tr1.Style["display"] = "none";
                    tr2.Style["display"] = "none";
                    tr3.Style["display"] = "none";
                    tr4.Style["display"] = "none";
                    tr5.Style["display"] = "none";
                    tr6.Style["display"] = "none";
                    tr7.Style["display"] = "none";
                    tr8.Style["display"] = "none";
                }
                else if (mode == "E")
                {
                    chkReqRecInfo.ClientEnabled = true;
                    chkDisableDownload.ClientEnabled = true;
                    chkExpiry.ClientEnabled = true;
                    chkPassword.ClientEnabled = true;
                    txtPassword.ClientEnabled = true;
                    dtExpiry.ClientEnabled = true;
                    btnAddMore.ClientEnabled = true;
                }
                chkReqRecInfo.Checked = objSharedLink.REQUIRERECIPIENT;
                chkDisableDownload.Checked = objSharedLink.DISABLEDOWNLOAD;
                chkExpiry.Checked = objSharedLink.EXPIRY;
                chkPassword.Checked = objSharedLink.REQUIREPASSWORD;
                if (chkPassword.Checked)
                {
                    txtPassword.ClientVisible = true;
                    // The stored PASSWORD is passed through DecryptStringWeb before it is shown.
                    txtPassword.Text = GalbeRio.ModMain.DecryptStringWeb(objSharedLink.PASSWORD, "");
                }
                else
                {
                    txtPassword.ClientVisible = false;
                }
                if (chkExpiry.Checked)
                {
                    dtExpiry.ClientVisible = true;
                    // This value is overwritten below with a default date when EXPIRYDATE is null.
                    dtExpiry.Value = objSharedLink.EXPIRYDATE;
                }
                else
                {
                    dtExpiry.ClientVisible = false;
                }
                if (objSharedLink.EXPIRYDATE == null)
                {
                    dtExpiry.Value = DateTime.Now.AddDays(30);
                    dtExpiry.MinDate = DateTime.Now.AddDays(-1);
                }
                else
                {
                    // If the stored date has already passed, the minimum moves back to that date
                    // so the stored value is not below it; otherwise yesterday is the minimum, as
                    // for a new link.
                    if (DateTime.Now > (DateTime)objSharedLink.EXPIRYDATE)
                    {
                        dtExpiry.MinDate = (DateTime)objSharedLink.EXPIRYDATE;
                    }
                    else
                    {
                        dtExpiry.MinDate = DateTime.Now.AddDays(-1);
                    }
                }
                if (objSharedLink.WATERMARKPDF)
                {
                    chkWatermarkPDF.Checked = true;
                    // WATERMARKID holds property IDs; they are shown as <<name>> tokens, and
                    // PerformSave converts them back.
                    txtWatermarkpdf.Text = Convert_PropID_NAME(objSharedLink.WATERMARKID);
                    txtWatermarkpdf.ClientEnabled = true;
                }
                else
                {
                    chkWatermarkPDF.Checked = false;
                    txtWatermarkpdf.Text = "";
                    txtWatermarkpdf.ClientEnabled = false;
                }

                txtSubject.Text = objSharedLink.SUBJECT;
                txtShareComments.Text = objSharedLink.COMMENTS;
                // The stored comma-separated ID list becomes the set of files AddDocument lists.
                FFID = objSharedLink.DOCUMENTID;
                if (FFID.Contains(","))
                {
                    FileIDs = FFID.Split(',');
                }
                else
                {
                    FileIDs = new string[] { FFID };
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Replaces each property ID found in the text with &lt;&lt;PROPERTYNAME&gt;&gt;, using the
        /// table in Session["dtIndex"]; empty text is returned unchanged.
        /// </summary>
        private string Convert_PropID_NAME(string txt)
        {
            if (txt == "")
            {
                return "";
            }
            DataTable dt = (DataTable)Session["dtIndex"];
            // Longer ids are replaced first, so an id that is part of another cannot break it up.
            DataRow[] rows = dt.Select();
            // For example, with IDs P1 and P12, the text "P12 P1" becomes "<<Date>> <<Author>>"
            // when P12 is Date and P1 is Author, because P12 is replaced before P1 can match
            // inside it.
            Array.Sort(rows, (a, b) => b["PROPERTYID"].ToString().Length.CompareTo(a["PROPERTYID"].ToString().Length));
            for (int i = 0; i < rows.Length; i++)
            {
                if (txt.Contains(rows[i]["PROPERTYID"].ToString()))
                {
                    txt = txt.Replace(rows[i]["PROPERTYID"].ToString(), "<<" + rows[i]["PROPERTYNAME"].ToString() + ">>");
                }
            }
            return txt;
        }
        /// <summary>
        /// The reverse of Convert_PropID_NAME: each &lt;&lt;PROPERTYNAME&gt;&gt; token is replaced
        /// by its ID, and text without tokens passes through unchanged.
        /// </summary>
        private string Convert_Propname_ID(string txt)
        {
            if (txt == "")
            {
                return "";
            }
            DataTable dt = (DataTable)Session["dtIndex"];
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ">>", dt.Rows[i]["PROPERTYID"].ToString());
            }
            return txt;
        }

        /// <summary>
        /// Linear search on FILEQUEUEID. AddDocument uses it to skip IDs already present, since
        /// adding a duplicate key to the table would throw.
        /// </summary>
        bool IsFileExists(DataTable dtFile, string ID)
        {
            try
            {
                for (int i = 0; i <= dtFile.Rows.Count - 1; i++)
                {
                    if (ID == dtFile.Rows[i]["FILEQUEUEID"].ToString())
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
        /// <summary>
        /// Adds a row to the table for each ID in FileIDs that it doesn't already hold, then binds
        /// the grid and stores the table in Session["ShareGridData"]. Every caller must set FileIDs
        /// first.
        /// </summary>
        void AddDocument(DataTable dtFile)
        {
            try
            {
                DataRow drFile;
                var filename = "";
                var iconfilename = "";
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // The loop variable shadows the FFID field.
                foreach (string FFID in FileIDs)
                {
                    if (IsFileExists(dtFile, FFID) == false)
                    {                        
                        DataTable dt = new DataTable();
                        // IDs starting with FL are files and every other ID is looked up as a
                        // folder.
                        if (FFID.StartsWith("FL"))
                        {
                            // A 15-character file ID is looked up in FILEVERSION (its
                            // SAVEASEXTNAME), and any other file ID in CONTAINER, where deleted
                            // files are excluded.
                            if (FFID.Length == 15)
                            {
                                filename = objDB.cmdExecuteScalar("SELECT SAVEASEXTNAME AS FILENAME FROM FILEVERSION WHERE FILEID='" + (FFID).Trim().Replace("'", "''") + "'", false).ToString();
                            }
                            else
                            {
                                filename = objDB.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEDELETEFLAG='N' AND FILEID='" + (FFID).Trim().Replace("'", "''") + "'", false).ToString();
                            }
                            // A result of "-1" from the lookup leaves the ID out of the grid.
                            if (filename != "-1")
                            {
                                // The icon is chosen from the lowercased extension, for example
                                // "Report.PDF" gives ".pdf" and then "pdf.png" if
                                // images\Folder\pdf.png exists. Otherwise, or when there is no
                                // extension, Others.png is used.
                                iconfilename = System.IO.Path.GetExtension(filename.ToLower(Common.getculture()));
                                if (iconfilename == "")
                                {
                                    iconfilename = "Others.png";
                                }
                                else
                                {
                                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + iconfilename.Substring(1) + ".png")) == false)
                                    {
                                        iconfilename = "Others.png";
                                    }
                                    else
                                    {
                                        iconfilename = iconfilename.Substring(1) + ".png";
                                    }
                                }
                                drFile = dtFile.NewRow();
                                drFile["ICON"] = iconfilename;
                                drFile["FILEQUEUEID"] = FFID;
                                drFile["FILENAME"] = filename;
                                // Rows added during a resend get MODE false and all other rows get
                                // MODE true.
                                if (Request["MODE"].ToString() == "R")
                                {
                                    drFile["MODE"] = false;
                                }
                                else
                                {
                                    drFile["MODE"] = true;
                                }
                                dtFile.Rows.Add(drFile);
                            }
                        }
                        else
                        {
                            // Folders are looked up in FOLDERSTRUCTURE, skipping deleted ones. A
                            // folder that isn't found adds no row.
                            dt = objDB.cmdDataTable("SELECT FOLDERNAME,ICONID FROM FOLDERSTRUCTURE WHERE FOLDERDELETEFLAG='N' AND FOLDERID='" + (FFID).Trim().Replace("'", "''") + "'");
                            if (dt.Rows.Count != 0)
                            {
                                filename = dt.Rows[0]["FOLDERNAME"].ToString();
                                iconfilename = dt.Rows[0]["ICONID"].ToString();
                                // ICONID names an image in images\Folder; an empty ID or a missing
                                // file falls back to 1.png.
                                if (iconfilename == "")
                                {
                                    iconfilename = "1.png";
                                }
                                else
                                {
                                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + iconfilename + ".png")) == false)
                                    {
                                        iconfilename = "1.png";
                                    }
                                    else
                                    {
                                        iconfilename = iconfilename + ".png";
                                    }
                                }
                                drFile = dtFile.NewRow();
                                drFile["ICON"] = iconfilename;
                                drFile["FILEQUEUEID"] = FFID;
                                drFile["FILENAME"] = filename;
                                if (Request["MODE"].ToString() == "R")
                                {
                                    drFile["MODE"] = false;
                                }
                                else
                                {
                                    drFile["MODE"] = true;
                                }
                                dtFile.Rows.Add(drFile);
                            }
                            dt.Dispose();
                        }
                    }
                }
                objDB.closeConnection();
                GrdAttachments.DataSource = dtFile;
                // The same table object is kept in Session, so later postbacks add to it or remove
                // from it in place.
                Session["ShareGridData"] = GrdAttachments.DataSource;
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
        /// Gives the grid its data from Session each time it binds, since a DataSource set in code
        /// is not kept between requests.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, System.EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;

            if (Session["ShareGridData"] != null)
            {
                GrdAttachments.DataSource = (DataTable)Session["ShareGridData"];
                ((GridViewDataColumn)GrdAttachments.Columns["ICON"]).DataItemTemplate = new ShareIconTemplate();
            }
        }
        /// <summary>
        /// Builds the empty grid table. MODE is Boolean, and FILEQUEUEID is the primary key, so one
        /// ID can appear only once.
        /// </summary>
        private DataTable GetImportFilesBlankTable()
        {
            try
            {
                DataTable dtFile = new DataTable("IMPORTFILES");
                dtFile.Columns.Add(new DataColumn("ICON"));
                dtFile.Columns.Add(new DataColumn("FILENAME"));
                dtFile.Columns.Add(new DataColumn("FILEQUEUEID"));
                dtFile.Columns.Add(new DataColumn("MODE", Type.GetType("System.Boolean")));
                //add Primary Key to FILES table
                dtFile.PrimaryKey = new DataColumn[] { dtFile.Columns["FILEQUEUEID"] };
                return dtFile;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        /// <summary>
        /// The clicked image button's CommandName holds the FILEQUEUEID of the row to remove.
        /// </summary>
        protected void BtnRemove_Click(object sender, ImageClickEventArgs e)
        {
            try
            {
                ImageButton ibtn = (ImageButton)sender;
                RemoveImportFile(ibtn.CommandName);
                GrdAttachments.DataSource = (DataTable)Session["ShareGridData"];
                GrdAttachments.DataBind();
                bool hasaddedpdf = CheckIFPDFExists();
                GrdAttachments.ClientVisible = true;
                UPFiles.Update();
                // Sends the new count and the PDF flag to the client, in the same form as the
                // ADDMORE postback.
                string script1 = string.Format("UpdateFileCount('{0}','{1}'); ", string.Format(Resources.Resource.ShareFiles, ((DataTable)Session["ShareGridData"]).Rows.Count), hasaddedpdf);
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", script1, true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
        }
        /// <summary>
        /// True when any row's file name ends in .pdf, ignoring case, or any row's ID starts with
        /// FD. An empty table gives false.
        /// </summary>
        bool CheckIFPDFExists()
        {
            try
            {
                bool addedpdf = false;
                foreach (DataRow dr in ((DataTable)Session["ShareGridData"]).Rows)
                {
                    if (dr["FILENAME"].ToString().ToUpperInvariant().EndsWith(".PDF"))
                    addedpdf = true;
                    else if (dr["FILEQUEUEID"].ToString().ToUpperInvariant().StartsWith("FD"))
                    addedpdf = true;
                }
                return addedpdf;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;

            }
        }
        /// <summary>
        /// Removes the first row whose FILEQUEUEID matches; an unknown ID changes nothing.
        /// </summary>
        void RemoveImportFile(string FileQueueID)
        {
            DataTable dtFile = (DataTable)Session["ShareGridData"];
            try
            {
                int fileIndex = -1;
                int index = 0;
                foreach (DataRow row in dtFile.Rows)
                {
                    if (row["FILEQUEUEID"].ToString() == FileQueueID)
                    {
                        fileIndex = index;
                        break;
                    }
                    index++;
                }
                if (fileIndex >= 0)
                {
                    dtFile.Rows[fileIndex].Delete();
                    // AcceptChanges takes the deleted row out of the table, so row counts and
                    // later loops over the rows no longer include it.
                    dtFile.AcceptChanges();
                    Session["ShareGridData"] = dtFile;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return;
            }
        }

        /// <summary>
        /// Joins the grid's IDs in row order with commas, for example FL1 and FD2 give "FL1,FD2",
        /// the form that Page_Load and ReopenSharedLink split; an empty grid gives "".
        /// </summary>
        string GetDocumentID()
        {
            try
            {
                DataTable dtFile = (DataTable)Session["ShareGridData"];
                string docid = "";
                for (int i = 0; i <= dtFile.Rows.Count - 1; i++)
                {
                    if (docid == "")
                    {
                        docid = dtFile.Rows[i]["FILEQUEUEID"].ToString();
                    }
                    else
                    {
                        docid = docid + "," + dtFile.Rows[i]["FILEQUEUEID"].ToString();
                    }
                }
                return docid;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        #region Save Function
        /// <summary>
        /// Function use to save record to database
        /// </summary>
        bool PerformSave()
        {
            // Records whether this method opened the transaction, so it only commits or rolls back
            // a transaction it began.
            bool starttran = false;
            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            try
            {
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).TOKENID = hdnTokenID.Value;
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).USERID = clsAppSetting.ApplicationSetting.UserID;
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).REQUIRERECIPIENT = chkReqRecInfo.Checked;
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).REQUIREPASSWORD = chkPassword.Checked;
                // With the box cleared, PASSWORD is set to null; the trimmed text is stored only
                // when the box is ticked.
                if (chkPassword.Checked)
                {
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).PASSWORD = txtPassword.Text.Trim();
                }
                else
                {
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).PASSWORD = null;
                }
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).DISABLEDOWNLOAD = chkDisableDownload.Checked;
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).EXPIRY = chkExpiry.Checked;
                // EXPIRYDATE is null unless expiry is ticked.
                if (chkExpiry.Checked)
                {
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).EXPIRYDATE = Convert.ToDateTime(dtExpiry.Date);
                }
                else
                {
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).EXPIRYDATE = null;
                }
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).SUBJECT = txtSubject.Text.Trim();
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).COMMENTS = txtShareComments.Text.Trim();
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).RECIPIENTS = tknEmail.Value.ToString();
                ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).DOCUMENTID = GetDocumentID();

                if (chkWatermarkPDF.Checked)
                {
                    // The combo shows <<name>> tokens, so they are turned back into property IDs
                    // before being stored as WATERMARKID.
                    string id = Convert_Propname_ID(txtWatermarkpdf.Text.Trim());
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).WATERMARKPDF = true;
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).WATERMARKID = id;
                }
                else
                {
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).WATERMARKPDF = false;
                    ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).WATERMARKID = "";

                }

                // A transaction is started here only when the connection has none open.
                if ((objDB.blnTran == false))
                {
                    objDB.BeginTran();
                    starttran = true;
                }
                bool hasHistorySaved = false;
                JalraVex.MelranexSharedLink.ShareLink objSL = ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]);
                // MODE from the query string picks Insert, Update or Resend. Any other value
                // leaves hasHistorySaved false, and the transaction is rolled back.
                switch (Request["MODE"].ToString())
                {
                    case "N":
                        hasHistorySaved = ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).SaveSharedLink(JalraVex.SharedSaveMode.Insert, ref objSL);
                        break;
                    case "E":
                        hasHistorySaved = ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).SaveSharedLink(JalraVex.SharedSaveMode.Update, ref objSL);
                        break;
                    case "R":
                        hasHistorySaved = ((JalraVex.MelranexSharedLink.ShareLink)Session["OBJSL"]).SaveSharedLink(JalraVex.SharedSaveMode.Resend, ref objSL);
                        break;
                }
                 // True is returned only when the save succeeded and this method committed its own
                 // transaction; every other path returns false.
                 if (hasHistorySaved)
                {
                    if ((starttran) & (objDB.blnTran))
                    {
                        objDB.CommitTran();
                        return true;
                    }
                }
                else
                {
                    if ((starttran) & (objDB.blnTran))
                    {
                        objDB.RollbackTran();
                        return false;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                // Exceptions roll back the transaction this method started, are shown through
                // Error_Display, and give false.
                if ((starttran) & (objDB.blnTran))
                {
                    objDB.RollbackTran();
                }
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // Runs on every path, including the early returns.
                objDB.closeConnection();
            }
        }
        #endregion

        /// <summary>
        /// Puts the server-side text, such as the password loaded in ReopenSharedLink, into the
        /// editor's client Init handler so it appears in the browser. JavaScriptStringEncode
        /// escapes characters such as quotes so they cannot end the script string literal.
        /// </summary>
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox sw = sender as ASPxTextBox;
                sw.ClientSideEvents.Init = "function(s, e) {s.SetText('" + HttpUtility.JavaScriptStringEncode(sw.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
