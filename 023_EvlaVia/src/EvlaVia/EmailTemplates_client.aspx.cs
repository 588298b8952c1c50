/*
 * Shows a pre-filled email form built from a stored template and sends it on request. On the first
 * request it reads the template and attachment ids from the query string, fills the From, To, BCC,
 * subject and HTML body, and resolves `<<...>>` placeholders from the file's property values, the
 * current date and time, and the logged-in user. Later postbacks are told apart by the event
 * argument: add an attachment token, send the email, or reload the address suggestions. A database
 * connection is opened at the start of each request and closed in a finally block, and the
 * template id and sender name are carried between requests in ViewState.
 */
using System;
using System.Data;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DevExpress.XtraCharts;
using DevExpress.XtraPrinting;
using DevExpress.Spreadsheet;
using DevExpress.XtraReports.UI;
using System.Linq;
using DBOperation;
using System.Resources;
using DevExpress.Web;
using System.Data.SqlClient;


namespace EvlaVia
{
    public partial class EmailTemplates_client : System.Web.UI.Page
    {
        /// <summary>
        /// Property rows for the current file, taken from the first table returned by GETALL; it is
        /// filled only on the first request and is used both to resolve `&lt;&lt;PR...&gt;&gt;`
        /// recipients and to fill property placeholders in the subject and body.
        /// </summary>
        DataTable dtindex;
        /// <summary>
        /// Created and opened anew in every Page_Load and closed and disposed in its finally block,
        /// so it is only usable while Page_Load runs.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// arrvalue1 holds the GETALL parameter values, matched by position to the names added to
        /// arrparam.
        /// </summary>
        ArrayList arrparam1, arrvalue1;

        /// <summary>
        /// Filled from the query string only on the first request; instance fields do not survive a
        /// postback, which is why btnsend_Click reads the template id back from ViewState.
        /// </summary>
        string FID, ID, FNM;

        /// <summary>
        /// The first request builds the whole form, while postbacks only react to the event
        /// argument; every outcome passes through the catch and finally below.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs before any database work, so a request that fails the login check never
                // opens a connection and objDB stays null for the finally block.
                Common.CheckUserLogin();
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // Placeholder resolution runs only on the first request; on postbacks the controls
                // keep the values the user may have edited.
                if (!IsPostBack)
                {
                    JalraVex.EMAILTEMPLATES et = new JalraVex.EMAILTEMPLATES();
                    // A missing query parameter makes Trim throw on null, which skips the rest of
                    // the setup and ends in Common.Error_Display.
                    FID = Request["FFID"].Trim();
                    ID = Request["ID"].Trim();
                    FNM = Request["FNM"].Trim();

                    // Kept in ViewState so the send postback can rebuild the template with the
                    // same id.
                    ViewState["EMAILTEMP_ID"] = ID;

                    // Attachments are pre-added only when the id starts with "FL"; any other value
                    // adds no attachment token.
                    if (FID.StartsWith("FL"))
                    {
                        if (FID.Contains(","))
                        {
                            // Ids and names are paired by index, e.g. FFID "FL1,FL2," with FNM
                            // "a.pdf,b.doc," yields tokens a.pdf and b.doc, and the trailing empty
                            // pieces are skipped by the check below.
                            string[] SplitId = FID.Split(',');
                            string[] SplitName = FNM.Split(',');
                            for (int i = 0; i <= SplitId.Count() - 1; i++)
                            {
                                if (SplitId[i] != "" && SplitName[i] != "")
                                {
                                    // Each attachment becomes a selected item whose value is the
                                    // id and whose text is the name, and the name is also added as
                                    // a visible token.
                                    ListEditItem NewToken = new ListEditItem();
                                    NewToken.Selected = true;
                                    NewToken.Text = SplitName[i];
                                    NewToken.Value = SplitId[i];
                                    ASPxtknattach.Items.Add(NewToken);
                                    ASPxtknattach.Tokens.Add(SplitName[i]);
                                }
                            }
                        }
                        else
                        {
                            // sending attachment
                            ListEditItem NewToken = new ListEditItem();
                            NewToken.Selected = true;
                            NewToken.Text = FNM;
                            NewToken.Value = FID;
                            ASPxtknattach.Items.Add(NewToken);
                            ASPxtknattach.Tokens.Add(FNM);
                        }
                    }

                    // Address-book suggestions: the user's own entries plus those with VISIBILITY
                    // 0, and ROW_NUMBER partitioned by EMAILID keeps one row per address so
                    // duplicates do not appear twice.
                    DataTable dt = objDB.cmdDataTable("SELECT * FROM (SELECT  EMAILID,ENAME,USERID,ROW_NUMBER() OVER (PARTITION BY EMAILID ORDER BY EMAILID) as RN FROM EMAILCOLLECTION WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID.Replace("'", "''") + "' OR VISIBILITY =0) AS E WHERE E.RN=1");
                    // Everything below depends on the template's fields, so when the template
                    // cannot be loaded the form stays empty apart from the attachments.
                    if (et.GetEmailTemplateDetails(ID))
                    {
                        ArrayList arrparam = new ArrayList();
                        arrvalue1 = new ArrayList();


                        // The stored procedure takes its parameters by position, so the names and
                        // values must be added in the same order.
                        arrparam.Add("INTID");
                        arrvalue1.Add(3);


                        arrparam.Add("FID");
                        // Only the file-name part of FID is passed, so any directory part in the
                        // query value is dropped before the lookup.
                        arrvalue1.Add(System.IO.Path.GetFileName(FID));

                        arrparam.Add("UID");
                        arrvalue1.Add(clsAppSetting.ApplicationSetting.UserID);


                        DataSet dsdetail = objDB.storeProcedureDataset("GETALL", arrparam, arrvalue1);
                        // dtindex is read by column name below (PROPERTYID, PROPERTYVALUE,
                        // DATATYPE), so the first table of GETALL must carry those columns.
                        dtindex = dsdetail.Tables[0];

                        // `<<USER>>` sends as the logged-in user and `<<CUSTOM>>` uses the
                        // template's own address and name; the display name is stored in ViewState
                        // for btnsend_Click.
                        if (et.FROMEMAIL == "<<USER>>")
                        {
                            ASPxlblFrom.Text = clsAppSetting.ApplicationSetting.UserEmail;
                            ViewState["FROMNAME"] = clsAppSetting.ApplicationSetting.UserFullName;
                        }
                        else if (et.FROMEMAIL == "<<CUSTOM>>")
                        {
                            ASPxlblFrom.Text = et.EMAIL;
                            ViewState["FROMNAME"] = et.FULLNAME;
                        }

                        // TO address
                        string[] tos = et.TOEMAIL.Split('♠');
                        // Template recipients are a ♠-separated list; each one is either a literal
                        // address or a `<<...>>` placeholder to be resolved before it becomes a
                        // token.
                        foreach (string to in tos)
                        {
                            // The first check compares the raw entry with tokens already present,
                            // so a literal address repeated in the template is added only once.
                            bool blnexists = false;
                            for (int j = 0; j <= (ASPxTknTo.Tokens.Count()) - 1; j++)
                            {
                                if (ASPxTknTo.Tokens[j].ToString() == to.Trim())
                                {
                                    blnexists = true;
                                    break;
                                }
                            }

                            // "-1" marks that the entry was not resolved; the entry's own text is
                            // then added as the token instead.
                            string eid = "-1";
                            if (to.Trim().StartsWith("<<") == true && to.Trim().EndsWith(">>") == true)
                            {
                                // Strips the two-character delimiters on each side, e.g.
                                // "<<PR12>>" (length 8) becomes Substring(2, 4) = "PR12".
                                string to1 = to.Trim().Substring(2, to.Trim().Length - 4);
                                if (to1.StartsWith("PR"))
                                {
                                    // A PR placeholder takes the file's property value; when the
                                    // property is absent or its value is empty, the recipient is
                                    // dropped by marking it as existing.
                                    DataRow[] dr = dtindex.Select("PROPERTYID='" + to1 + "'");
                                    if (dr.Length > 0)
                                    {
                                        eid = dr[0]["PROPERTYVALUE"].ToString();
                                        if (eid == "")
                                        {
                                            blnexists = true;
                                        }
                                    }
                                    else
                                    { blnexists = true; }
                                }
                                else
                                {
                                    // System placeholders resolve to the current date, time or
                                    // user values; a name not listed here leaves eid at "-1", so
                                    // the placeholder text itself is added as a token.
                                    switch (to1)
                                    {
                                        case "DDMMYYYY":
                                            eid = System.DateTime.Now.ToString("ddMMyyyy");
                                            break;
                                        case "MMDDYYYY":
                                            eid = System.DateTime.Now.ToString("MMddyyyy");
                                            break;
                                        case "YYYYMMDD":
                                            eid = System.DateTime.Now.ToString("yyyyMMdd");
                                            break;
                                        case "DD":
                                            eid = System.DateTime.Now.ToString("dd");
                                            break;
                                        case "DDD":
                                            eid = System.DateTime.Now.ToString("ddd");
                                            break;
                                        case "MM":
                                            eid = System.DateTime.Now.ToString("MM");
                                            break;
                                        case "MMM":
                                            eid = System.DateTime.Now.ToString("MMM");
                                            break;
                                        case "YY":
                                            eid = System.DateTime.Now.ToString("yy");
                                            break;
                                        case "YYYY":
                                            eid = System.DateTime.Now.ToString("yyyy");
                                            break;
                                        case "HHmmss":
                                            eid = System.DateTime.Now.ToString("HHmmss");
                                            break;
                                        case "hhmmsstt":
                                            eid = System.DateTime.Now.ToString("hhmmsstt");
                                            break;
                                        case "tt":
                                            eid = System.DateTime.Now.ToString("tt");
                                            break;
                                        case "hh":
                                            eid = System.DateTime.Now.ToString("hh");
                                            break;
                                        case "mm":
                                            eid = System.DateTime.Now.ToString("mm");
                                            break;
                                        case "ss":
                                            eid = System.DateTime.Now.ToString("ss");
                                            break;
                                        case "HH":
                                            eid = System.DateTime.Now.ToString("HH");
                                            break;
                                        case "username":
                                            eid = clsAppSetting.ApplicationSetting.UserName;
                                            break;
                                        case "useremail":
                                            eid = clsAppSetting.ApplicationSetting.UserEmail;
                                            break;
                                        case "userfullname":
                                            eid = clsAppSetting.ApplicationSetting.UserFullName;
                                            break;
                                    }
                                }
                            }

                            // The second check compares the resolved value, so a placeholder that
                            // resolves to an address already present is not added again.
                            for (int j = 0; j <= (ASPxTknTo.Tokens.Count()) - 1; j++)
                            {
                                if (ASPxTknTo.Tokens[j].ToString() == eid.Trim())
                                {
                                    blnexists = true;
                                    break;
                                }
                            }


                            // blnexists covers three cases: a duplicate raw entry, a duplicate
                            // resolved value, and a PR placeholder with no usable value.
                            if (blnexists == false)
                            {
                                if (eid == "-1")
                                {
                                    ASPxTknTo.Tokens.Add(to.Trim());
                                }
                                else
                                {
                                    ASPxTknTo.Tokens.Add(eid);
                                }
                            }
                        }


                        // BCC Address
                        string[] bccs = et.BCC.Split('♠');
                        // BCC entries go through the same resolution and duplicate checks as the
                        // To list, so any change to the placeholder rules has to be made in both
                        // loops.
                        foreach (string bcc in bccs)
                        {
                            bool blnexists = false;
                            for (int j = 0; j <= (ASPxTknBCC.Tokens.Count()) - 1; j++)
                            {
                                if (ASPxTknBCC.Tokens[j].ToString() == bcc.Trim())
                                {
                                    blnexists = true;
                                    break;
                                }
                            }

                            string eid = "-1";
                            if (bcc.Trim().StartsWith("<<") == true && bcc.Trim().EndsWith(">>") == true)
                            {
                                string bcc1 = bcc.Trim().Substring(2, bcc.Trim().Length - 4);
                                if (bcc1.StartsWith("PR"))
                                {
                                    DataRow[] dr = dtindex.Select("PROPERTYID='" + bcc1 + "'");
                                    if (dr.Length > 0)
                                    {
                                        eid = dr[0]["PROPERTYVALUE"].ToString();
                                        if (eid == "")
                                        {
                                            blnexists = true;
                                        }
                                    }
                                    else
                                    { blnexists = true; }
                                }
                                else
                                {
                                    switch (bcc1)
                                    {
                                        case "DDMMYYYY":
                                            eid = System.DateTime.Now.ToString("ddMMyyyy");
                                            break;
                                        case "MMDDYYYY":
                                            eid = System.DateTime.Now.ToString("MMddyyyy");
                                            break;
                                        case "YYYYMMDD":
                                            eid = System.DateTime.Now.ToString("yyyyMMdd");
                                            break;
                                        case "DD":
                                            eid = System.DateTime.Now.ToString("dd");
                                            break;
                                        case "DDD":
                                            eid = System.DateTime.Now.ToString("ddd");
                                            break;
                                        case "MM":
                                            eid = System.DateTime.Now.ToString("MM");
                                            break;
                                        case "MMM":
                                            eid = System.DateTime.Now.ToString("MMM");
                                            break;
                                        case "YY":
                                            eid = System.DateTime.Now.ToString("yy");
                                            break;
                                        case "YYYY":
                                            eid = System.DateTime.Now.ToString("yyyy");
                                            break;
                                        case "HHmmss":
                                            eid = System.DateTime.Now.ToString("HHmmss");
                                            break;
                                        case "hhmmsstt":
                                            eid = System.DateTime.Now.ToString("hhmmsstt");
                                            break;
                                        case "tt":
                                            eid = System.DateTime.Now.ToString("tt");
                                            break;
                                        case "hh":
                                            eid = System.DateTime.Now.ToString("hh");
                                            break;
                                        case "mm":
                                            eid = System.DateTime.Now.ToString("mm");
                                            break;
                                        case "ss":
                                            eid = System.DateTime.Now.ToString("ss");
                                            break;
                                        case "HH":
                                            eid = System.DateTime.Now.ToString("HH");
                                            break;
                                        case "username":
                                            eid = clsAppSetting.ApplicationSetting.UserName;
                                            break;
                                        case "useremail":
                                            eid = clsAppSetting.ApplicationSetting.UserEmail;
                                            break;
                                        case "userfullname":
                                            eid = clsAppSetting.ApplicationSetting.UserFullName;
                                            break;
                                    }
                                }
                            }

                            for (int j = 0; j <= (ASPxTknBCC.Tokens.Count()) - 1; j++)
                            {
                                if (ASPxTknBCC.Tokens[j].ToString() == eid.Trim())
                                {
                                    blnexists = true;
                                    break;
                                }
                            }

                            if (blnexists == false)
                            {
                                if (eid == "-1")
                                {
                                    ASPxTknBCC.Tokens.Add(bcc.Trim());
                                }
                                else
                                {
                                    ASPxTknBCC.Tokens.Add(eid);
                                }
                            }
                        }

                        // dtindx lists every known property name, while dtindex holds this file's
                        // values; the loop joins them on PROPERTYID.
                        DataTable dtindx = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES");

                        txtSub.Text = et.SUBJECT;

                        string Message = "";
                        Message = et.MESSAGE;

                        // Each property name is replaced in both the subject and the body;
                        // properties the file has no value for become empty strings, so their
                        // placeholders are blanked rather than left in place.
                        for (int j = 0; j <= dtindx.Rows.Count - 1; j++)
                        {
                            // for subject index
                            string CapColName = dtindx.Rows[j]["PROPERTYNAME"].ToString();
                            DataRow[] dr = dtindex.Select("PROPERTYID='" + dtindx.Rows[j]["PROPERTYID"].ToString() + "'");

                            string IndValue = "";
                            if (dr.Count() > 0)
                            {
                                // USERGROUP values store an id whose prefix selects the table:
                                // "UR" looks up a user's full name, "GR" a group's name, and any
                                // other prefix gives an empty value.
                                if (dr[0]["DATATYPE"].ToString().ToUpperInvariant() == "USERGROUP")
                                {
                                    string GroupId = dr[0]["PROPERTYVALUE"].ToString();
                                    if (GroupId.StartsWith("UR"))
                                    {
                                        IndValue = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + GroupId.Replace("'", "''") + "'").ToString();
                                    }
                                    else if (GroupId.StartsWith("GR"))
                                    {
                                        IndValue = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + GroupId.Replace("'", "''") + "'").ToString();
                                    }
                                    else
                                    {
                                        IndValue = "";
                                    }
                                }
                                else
                                {
                                    IndValue = dr[0]["PROPERTYVALUE"].ToString();
                                }
                            }
                            else
                            {
                                IndValue = "";
                            }

                            // The body comes from the HTML editor with its angle brackets stored
                            // as entities, so placeholders there are matched as
                            // `&lt;&lt;Name&gt;&gt;`, while the plain-text subject uses
                            // `<<Name>>`.
                            Message = Message.Replace("&lt;&lt;" + CapColName + "&gt;&gt;", IndValue);
                            txtSub.Text = txtSub.Text.Replace("<<" + CapColName + ">>", IndValue);
                        }

                        // for system values for subject
                        txtSub.Text = txtSub.Text.Replace("<<DDMMYYYY>>", System.DateTime.Now.ToString("ddMMyyyy"));
                        // The system placeholders are replaced after the property loop; each
                        // replacement reads DateTime.Now on its own, and the names are
                        // case-sensitive, so `<<MM>>` (month) and `<<mm>>` (minute) differ.
                        txtSub.Text = txtSub.Text.Replace("<<MMDDYYYY>>", System.DateTime.Now.ToString("MMddyyyy"));
                        txtSub.Text = txtSub.Text.Replace("<<YYYYMMDD>>", System.DateTime.Now.ToString("yyyyMMdd"));
                        txtSub.Text = txtSub.Text.Replace("<<DD>>", System.DateTime.Now.ToString("dd"));
                        txtSub.Text = txtSub.Text.Replace("<<DDD>>", System.DateTime.Now.ToString("ddd"));
                        txtSub.Text = txtSub.Text.Replace("<<MM>>", System.DateTime.Now.ToString("MM"));
                        txtSub.Text = txtSub.Text.Replace("<<MMM>>", System.DateTime.Now.ToString("MMM"));
                        txtSub.Text = txtSub.Text.Replace("<<YY>>", System.DateTime.Now.ToString("yy"));
                        txtSub.Text = txtSub.Text.Replace("<<YYYY>>", System.DateTime.Now.ToString("yyyy"));
                        txtSub.Text = txtSub.Text.Replace("<<HHmmss>>", System.DateTime.Now.ToString("HHmmss"));
                        txtSub.Text = txtSub.Text.Replace("<<hhmmsstt>>", System.DateTime.Now.ToString("hhmmsstt"));
                        txtSub.Text = txtSub.Text.Replace("<<tt>>", System.DateTime.Now.ToString("tt"));
                        txtSub.Text = txtSub.Text.Replace("<<hh>>", System.DateTime.Now.ToString("hh"));
                        txtSub.Text = txtSub.Text.Replace("<<mm>>", System.DateTime.Now.ToString("mm"));
                        txtSub.Text = txtSub.Text.Replace("<<ss>>", System.DateTime.Now.ToString("ss"));
                        txtSub.Text = txtSub.Text.Replace("<<HH>>", System.DateTime.Now.ToString("HH"));
                        txtSub.Text = txtSub.Text.Replace("<<username>>", clsAppSetting.ApplicationSetting.UserName);
                        txtSub.Text = txtSub.Text.Replace("<<useremail>>", clsAppSetting.ApplicationSetting.UserEmail);
                        txtSub.Text = txtSub.Text.Replace("<<userfullname>>", clsAppSetting.ApplicationSetting.UserFullName);

                        //for system values for body
                        Message = Message.Replace("&lt;&lt;DDMMYYYY&gt;&gt;", System.DateTime.Now.ToString("ddMMyyyy"));
                        // Same set of system values as the subject, written in the entity-encoded
                        // form used by the body.
                        Message = Message.Replace("&lt;&lt;MMDDYYYY&gt;&gt;", System.DateTime.Now.ToString("MMddyyyy"));
                        Message = Message.Replace("&lt;&lt;YYYYMMDD&gt;&gt;", System.DateTime.Now.ToString("yyyyMMdd"));
                        Message = Message.Replace("&lt;&lt;DD&gt;&gt;", System.DateTime.Now.ToString("dd"));
                        Message = Message.Replace("&lt;&lt;DDD&gt;&gt;", System.DateTime.Now.ToString("ddd"));
                        Message = Message.Replace("&lt;&lt;MM&gt;&gt;", System.DateTime.Now.ToString("MM"));
                        Message = Message.Replace("&lt;&lt;MMM&gt;&gt;", System.DateTime.Now.ToString("MMM"));
                        Message = Message.Replace("&lt;&lt;YY&gt;&gt;", System.DateTime.Now.ToString("yy"));
                        Message = Message.Replace("&lt;&lt;YYYY&gt;&gt;", System.DateTime.Now.ToString("yyyy"));
                        Message = Message.Replace("&lt;&lt;HHmmss&gt;&gt;", System.DateTime.Now.ToString("HHmmss"));
                        Message = Message.Replace("&lt;&lt;hhmmsstt&gt;&gt;", System.DateTime.Now.ToString("hhmmsstt"));
                        Message = Message.Replace("&lt;&lt;tt&gt;&gt;", System.DateTime.Now.ToString("tt"));
                        Message = Message.Replace("&lt;&lt;hh&gt;&gt;", System.DateTime.Now.ToString("hh"));
                        Message = Message.Replace("&lt;&lt;mm&gt;&gt;", System.DateTime.Now.ToString("mm"));
                        Message = Message.Replace("&lt;&lt;ss&gt;&gt;", System.DateTime.Now.ToString("ss"));
                        Message = Message.Replace("&lt;&lt;HH&gt;&gt;", System.DateTime.Now.ToString("HH"));
                        Message = Message.Replace("&lt;&lt;username&gt;&gt;", clsAppSetting.ApplicationSetting.UserName);
                        Message = Message.Replace("&lt;&lt;useremail&gt;&gt;", clsAppSetting.ApplicationSetting.UserEmail);
                        Message = Message.Replace("&lt;&lt;userfullname&gt;&gt;", clsAppSetting.ApplicationSetting.UserFullName);
                        // The editor receives the body only after all substitutions, so the user
                        // sees and edits the resolved text.
                        HTMLMessage.Html = Message;

                        // Binds the deduplicated address book as suggestions, showing the name and
                        // using the address as the value; the tokens added above are kept
                        // alongside it.
                        ASPxTknTo.TextField = "ENAME";
                        ASPxTknTo.ValueField = "EMAILID";
                        ASPxTknTo.DataSource = dt;
                        ASPxTknTo.DataBind();

                        ASPxTknBCC.TextField = "ENAME";
                        ASPxTknBCC.ValueField = "EMAILID";
                        ASPxTknBCC.DataSource = dt;
                        ASPxTknBCC.DataBind();
                    }
                }
                else
                {
                    // postEventArgumentID is the page's event-argument field; the checks run in
                    // this order, so an argument containing "NewAttachment" is handled as an
                    // attachment even if it also contains another keyword.
                    if (Request[postEventArgumentID].Contains("NewAttachment"))
                    {
                        // The argument carries the id and name separated by ♠ after the marker,
                        // e.g. "NewAttachmentFL9♠report.pdf" gives id FL9 and name report.pdf;
                        // without a ♠ the index [1] throws and the error is displayed.
                        string Att = Request[postEventArgumentID].Replace("NewAttachment", "");
                        string attachiid = Att.Split('♠')[0];
                        string attachnm = Att.Split('♠')[1];


                        ListEditItem NewToken = new ListEditItem();
                        NewToken.Selected = true;
                        NewToken.Text = attachnm;
                        NewToken.Value = attachiid;
                        ASPxtknattach.Items.Add(NewToken);
                        ASPxtknattach.Tokens.Add(attachnm);

                        // Calls the client function HideProcessWindow once the token has been
                        // added.
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);

                    }
                    else if (Request[postEventArgumentID].Contains("SENDEMAIL"))
                    {
                        // btnsend_Click catches its own errors, so the close-window script is
                        // registered even when sending fails.
                        btnsend_Click();
                        ScriptManager.RegisterClientScriptBlock(btnsend, this.GetType(), "", "window.Win_Close()", true);
                    }
                    else if (Request[postEventArgumentID].Contains("REFRESHTOKENS"))
                    {
                        // Reloads the suggestions after the address book may have changed; this
                        // query has no ROW_NUMBER filter, so an address stored more than once
                        // appears more than once.
                        DataTable dtautocomple = objDB.cmdDataTable("SELECT USERID, EMAILID,ENAME FROM EMAILCOLLECTION WHERE USERID='" + clsAppSetting.ApplicationSetting.UserID.Replace("'", "''") + "' OR VISIBILITY =0");
                        ASPxTknTo.TextField = "ENAME";
                        ASPxTknTo.ValueField = "EMAILID";
                        ASPxTknTo.DataSource = dtautocomple;
                        ASPxTknTo.DataBind();

                        ASPxTknBCC.TextField = "ENAME";
                        ASPxTknBCC.ValueField = "EMAILID";
                        ASPxTknBCC.DataSource = dtautocomple;
                        ASPxTknBCC.DataBind();
                    }
                }
            }
            catch (Exception ex)
            {
                // Every exception from the steps above ends here, so a failure partway through
                // leaves the form partly filled.
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB stays null when the login check or the connection string lookup throws, so
                // the check prevents a second exception in cleanup.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }


        /// <summary>
        /// Builds a template object from what the form currently shows, not from the stored
        /// template, and passes it on for sending; it is called only from the SENDEMAIL postback.
        /// </summary>
        protected void btnsend_Click()
        {
            try
            {

                // Read from ViewState because the ID field set on the first request is empty on
                // this postback.
                ID = ViewState["EMAILTEMP_ID"].ToString();
                JalraVex.EMAILTEMPLATES ET = new JalraVex.EMAILTEMPLATES();
                ET.EMAILTEMPLATEID = ID;
                ET.FROMEMAIL = ASPxlblFrom.Text.Trim();

                string TO = "";
                // The token boxes' values arrive ♠-separated and are converted to comma-separated
                // lists before being handed to the template object.
                TO = ASPxTknTo.Value.ToString();
                TO = TO.Replace('♠', ',');

                // FROMNAME is written only for the `<<USER>>` and `<<CUSTOM>>` sender modes; with
                // any other mode it is absent from ViewState and ToString throws here.
                ET.FULLNAME = ViewState["FROMNAME"].ToString();
                ET.TOEMAIL = TO;

                string BCC = ASPxTknBCC.Value.ToString();
                BCC = BCC.Replace('♠', ',');

                ET.BCC = BCC;
                ET.SUBJECT = txtSub.Text.Trim();
                ET.MESSAGE = HTMLMessage.Html.ToString();

                // Attachments use the same ♠-to-comma conversion and are passed separately from
                // the template fields.
                string ATTACH = ASPxtknattach.Value.ToString();
                ATTACH = ATTACH.Replace('♠', ',');

                // A random suffix makes the send identifier differ between sends of the same
                // template, e.g. id "ET5" with 12345 gives "ET5_12345".
                long rnd = new Random().Next();
                ET.SendEmail_EmailTemplate(ID + "_" + rnd.ToString(), ATTACH, clsAppSetting.ApplicationSetting.UserID);
            }
            catch (Exception ex)
            {
                // Errors are shown here and not rethrown, so the caller cannot tell whether the
                // send succeeded.
                Common.Error_Display(ex);
            }

        }

    }
}
