/*
 * Renders a stored e-form and saves what a visitor submits. The first request decrypts the eid
 * query value to a form ID, may load the user named by ud, fetches the form HTML, rules and theme,
 * checks share-link status and schedule, counts the view and issues a captcha. A postback whose
 * argument holds Controls## is parsed into dtControl, matched against uploads kept in session,
 * turned into a document by clseForms and saved with any files and workflow in one transaction.
 * ViewState keys EformID, ISOPENEDBY, ALLFORMDATA and ThemeID span requests, and session keys end
 * in the form ID. Static page methods serve script calls.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;
using DBOperation;
using ICSharpCode.SharpZipLib.Zip;
using System.IO;
using System.Security.Principal;
using System.Configuration;
using System.Web;
using Newtonsoft.Json;
using EvlaVia;
using DevExpress.Web;
using System.Linq;
using System.Globalization;
using System.Threading;
using System.Collections.Generic;

namespace e_Forms
{
    public                                                                                                              partial class DataCollect : System.Web.UI.Page
    {
        /// <summary>
        /// One row per submitted field, built only while a Controls## postback is parsed.
        /// SaveInstanceData reads it directly, so it must be filled before that method runs.
        /// </summary>
        System.Data.DataTable dtControl;
        System.Data.DataTable dtEFormList;
        /// <summary>
        /// Rules table of the form, taken as table 7 of the WEBEFORM_GETEFORMDATA result.
        /// </summary>
        System.Data.DataTable dtRules;
        /// <summary>
        /// Full WEBEFORM_GETEFORMDATA result. A copy goes into ViewState under ALLFORMDATA so
        /// CheckFormStatus can read it on postbacks without querying again.
        /// </summary>
        System.Data.DataSet ds;
        /// <summary>
        /// strControl to strText hold payload fields 0 to 5, each a ♥-separated list. Element i of
        /// every list describes the same control, so the six lists must have matching lengths.
        /// </summary>
        string strControl = "";
        string strHeader = "";
        string strID = "";
        string strValue = "";
        string strName = "";
        string strText = "";
        /// <summary>
        /// Read when the page object is constructed, which happens once per request.
        /// </summary>
        string ConString = Common.GetConnStr();
        /// <summary>
        /// Payload field 12, saved as CITY by SaveInstanceData.
        /// </summary>
        string city = "";
        /// <summary>
        /// Plain form ID decrypted from eid on the first request, then kept in ViewState under
        /// EformID.
        /// </summary>
        string FormID = "";
        /// <summary>
        /// A new page object is built for every request, so this starts false on each postback and
        /// only stops the save block from running twice within one request.
        /// </summary>
        bool isSaved;
        /// <summary>
        /// Public so the markup can read it: EFORMNAME on the first request, payload field 8's
        /// neighbour, field 7, on postback.
        /// </summary>
        public string strFormName = "";
        public string strFormDesc ="";
        /// <summary>
        /// Client date pattern derived in Page_Load from the short date pattern of the current UI
        /// culture.
        /// </summary>
        public string dateFormat = "";
        /// <summary>
        /// Payload field 9, saved as ERRORSCORE. A non-numeric value makes Convert.ToInt32 throw,
        /// which the catch in Page_Load turns into the Errormsg script.
        /// </summary>
        int intError;
        public                                                                                                              DataCollect()
        {

        }

        /// <summary>
        /// User behind the request: the ud query value, or clsAppSetting.ApplicationSetting.UserID
        /// when the form is being edited from the web.
        /// </summary>
        public                            string userID = "";
        /// <summary>
        /// Fixed en-US culture used for ToUpper comparisons of file names and extensions, so case
        /// folding does not change with the LNCulture setting.
        /// </summary>
        public CultureInfo cl = new CultureInfo("en-US", true);

        /// <summary>
        /// Runs before Page_Load, so the date pattern read in Page_Load and the date and time
        /// parsing in CheckFormStatus both follow LNCulture. A missing LNCulture setting passes
        /// null to CultureInfo, which throws.
        /// </summary>
        protected override void InitializeCulture()
        {
            string culture = ConfigurationManager.AppSettings["LNCulture"];
            Thread.CurrentThread.CurrentCulture = new CultureInfo(culture, false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(culture, false);
            base.InitializeCulture();
        }
        /// <summary>
        /// browserName, OSName, ip and country come from payload fields 10, 11, 14 and 13 and are
        /// saved with the instance.
        /// </summary>
        string browserName;
        string OSName;
        string ip;
        string country;
        /// <summary>
        /// The first request prepares and renders the form; a postback either refreshes the captcha
        /// or, with a Controls## argument, saves the submission. Any exception is logged and
        /// answered with the Errormsg script.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        { 
            try
            {
                if(!IsPostBack)
                {
                    // A ud value marks the form as opened from the web and loads that user's row;
                    // if no row with DELFLAG '1' matches, Page_Load returns and nothing is
                    // rendered.
                    if (Request.QueryString["ud"] != null)
                    {
                        ViewState["ISOPENEDBY"] = "FROMWEB";
                        Session["UD"] = Request.QueryString["ud"].ToString();
                        System.Data.DataTable dtdt;
                        clsSQLDBOperation objDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                        objDBOperation.OpenConnection();
                        // Single quotes in ud are doubled before the value is placed in the SQL
                        // literal.
                        dtdt = objDBOperation.cmdDataTable("SELECT USERID,USERNAME,AUTHENTICATION,COMPUTERNAME,DELFLAG,ACTIVE,LOGIN,PASSWARD, EMAIL, " +
                                                            "FULLNAME,USERDESC,SID,LOGINFROM,READONLYUSER,ALLOWWEBACCESS,USERTYPE " +
                                                            "FROM USERMASTER WHERE USERID='" + Request.QueryString["ud"].Replace("'", "''") + "' AND  DELFLAG='1'");
                        if (dtdt.Rows.Count > 0)
                        {
                            // The cached ApplicationSetting is reset and the session user table
                            // replaced with a copy of this row before fillApplicationRight is
                            // called on it.
                            System.Web.HttpContext.Current.Session["dtUserSetting"] = null;
                            clsAppSetting.ApplicationSetting = null;
                            System.Web.HttpContext.Current.Session["dtUserSetting"] = dtdt.Copy();
                            clsAppSetting.ApplicationSetting.fillApplicationRight();
                            userID = Session["UD"].ToString();
                        }
                        else
                            return;
                        objDBOperation.closeConnection();
                    }

                    // Moment the visitor opened the form; SaveInstanceData sends it as FILLINGDATE
                    // beside the submit time, falling back to the current time if the session lost
                    // it.
                    Session["FILLINGDATE"] = System.DateTime.Now;
                    // The .NET pattern is rewritten token by token. For example "M/d/yyyy" has
                    // four y, giving "M/d/yy", then one M, giving "m/d/yy"; "dd/MM/yyyy" becomes
                    // "dd/mm/yy".
                    dateFormat = System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern;
                    // Counts every y in the pattern, wherever it occurs; a count other than 2 or 4
                    // leaves the year part unchanged.
                    int yearCount = dateFormat.Count(x => x == 'y');
                    if (yearCount == 2)
                    {
                        dateFormat = dateFormat.Replace("yy", "y");
                    }
                    else if (yearCount == 4)
                    {
                        dateFormat = dateFormat.Replace("yyyy", "yy");
                    }
                    // One, two or three M are rewritten; four M, as in a full month name, are left
                    // alone.
                    int monthCount = dateFormat.Count(x => x == 'M');
                    if (monthCount == 1)
                    {
                        // Replace changes every M, but this branch is reached only when the
                        // pattern has exactly one.
                        dateFormat = dateFormat.Replace("M", "m");
                    }
                    else if (monthCount == 2)
                    {
                        dateFormat = dateFormat.Replace("MM", "mm");
                    }
                    else if (monthCount == 3)
                    {
                        dateFormat = dateFormat.Replace("MMM", "M");
                    }
                    
                    if (Request.QueryString["eid"] != null)
                    {
                        // When the current decryption yields null, the older scheme is tried on
                        // the same value.
                        FormID = Convert.ToString(GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["eid"], ""));
                        if (FormID == null)
                            FormID = Convert.ToString(GalbeRio.ModMain.OldDecrypt(Request.QueryString["eid"], "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "MD5", 9, "IV_PLACEHOLDER16", 192));
                        // EformID is the suffix of every per-form session key used below and in
                        // UpdateCaptchaText.
                        ViewState["EformID"] = FormID;

                        // FROMWEB applies when ud is given or this session is editing the form;
                        // otherwise the form was opened from a share code, which turns on the
                        // status and schedule checks and makes UR0000 the workflow owner.
                        if (Request.QueryString["ud"] != null || Session["EditEFormID_" + FormID] != null)
                        {
                            ViewState["ISOPENEDBY"] = "FROMWEB";
                            if (Session["EditEFormID_" + FormID] != null)
                                userID = clsAppSetting.ApplicationSetting.UserID;
                            else
                                userID = Request.QueryString["ud"].ToString();
                        }
                        else
                            ViewState["ISOPENEDBY"] = "FROMSHARECODES";

                        clsSQLDBOperation dbObject = new clsSQLDBOperation(ConString);
                        ArrayList Propnames = new ArrayList();
                        ArrayList PropVals = new ArrayList();
                        // MODE 1 with an empty USERID selects the form by ID alone.
                        Propnames.Add("MODE");
                        PropVals.Add(1);
                        Propnames.Add("EFORMID");
                        PropVals.Add(FormID);
                        Propnames.Add("USERID");
                        PropVals.Add("");
                        dbObject.OpenConnection();
                        DataTable dtEFormList = dbObject.storeProcedureDataTable("WEBEFORM_GETEFORMLIST", Propnames, PropVals, null);
                        dbObject.closeConnection();
                        // No matching form: the unavailable message is shown and nothing else
                        // loads.
                        if (dtEFormList.Rows.Count == 0)
                        {
                            DisplayUnavailableMsg();
                            return;
                        }
                        // FORMDATA is stored HTML-encoded and is decoded before being placed in
                        // DragAndDropMainDivID.
                        string strEFormContents = dtEFormList.Rows[0]["FORMDATA"].ToString();
                        strFormName = dtEFormList.Rows[0]["EFORMNAME"].ToString();

                        string strThemeID = dtEFormList.Rows[0]["THEMEID"].ToString();

                        Propnames.Clear();
                        PropVals.Clear();

                        Propnames.Add("EFORMID");
                        PropVals.Add(FormID);

                        dtRules = new System.Data.DataTable();
                        ds = new System.Data.DataSet();
                        dbObject.storeProcedureDataset("WEBEFORM_GETEFORMDATA", ref ds, Propnames, PropVals, null, null);

                        // Table index 7 of this result holds the rules; GetRules returns the same
                        // table together with table 9.
                        dtRules = ds.Tables[7];
                        ViewState["ALLFORMDATA"] = ds.Copy();
                        // For share-code opens an inactive, expired or out-of-schedule form hides
                        // the submit area and shows the unavailable message; this path does not
                        // return, so the form content and theme are still loaded.
                        bool checkTimeActive = CheckFormStatus();
                        if (!checkTimeActive)
                        {
                            idSubmitFrm_Cont.InnerHtml = "";
                            Panel1.Visible = false;
                            DisplayUnavailableMsg();
                        }
                        dbObject.closeConnection();
                        // An empty form body still counts as a view but hides the submit area and
                        // stops here.
                        if (strEFormContents != "")
                        {
                            IncrementViewCountToOne(ViewState["EformID"].ToString());
                            DragAndDropMainDivID.InnerHtml = Server.HtmlDecode(strEFormContents);
                        }
                        else
                        {
                            IncrementViewCountToOne(ViewState["EformID"].ToString());
                            idSubmitFrm_Cont.InnerHtml = "";
                            Panel1.Visible = false;
                            return;
                        }

                        // Stored for the postback, where it ends the confirmation text in
                        // CONFMSG_.
                        ViewState["ThemeID"] = strThemeID;
                        // The theme script is registered only when a theme ID is set and
                        // WEBEFORM_GETTHEMEDATA returns a row; the client receives just the ID.
                        if (strThemeID != "")
                        {
                            ArrayList Propnames2 = new ArrayList();
                            ArrayList propValues = new ArrayList();
                            Propnames2.Add("INTID");
                            propValues.Add(1);
                            Propnames2.Add("THEMEID");
                            propValues.Add(strThemeID);

                            DataTable dtThemeData = new DataTable();
                            dtThemeData = dbObject.storeProcedureDataTable("WEBEFORM_GETTHEMEDATA", Propnames2, propValues, null);
                            if (dtThemeData.Rows.Count > 0)
                            {
                                string strThemeData = Server.HtmlDecode(dtThemeData.Rows[0]["THEMEDATA"].ToString());
                                // Line breaks in the decoded theme data are replaced with ♣.
                                strThemeData = strThemeData.Replace("\n", "♣");
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "SetThemeData('" + strThemeID + "')", true);
                            }
                        }

                        // A share-code open leaves userID empty, falls through and reaches the
                        // second UpdateCaptchaText call, which stores a new code in place of this
                        // one.
                        UpdateCaptchaText();
                        if (userID != "")
                        {
                            return;
                        }
                        else
                        {
                            userID = "";
                        }
                    }
                    else
                    {
                        // Without eid there is no form to show, so the submit area is emptied and
                        // hidden.
                        idSubmitFrm_Cont.InnerHtml = "";
                        Panel1.Visible = false;
                        return;
                    }
                    UpdateCaptchaText();

                }
                else
                {
                    // postEventArgumentID names the event argument sent with the postback; the
                    // value UpdateCaptchaText only refreshes the captcha.
                    if (Request[postEventArgumentID].ToString() == "UpdateCaptchaText")
                        UpdateCaptchaText();
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Controls##"))
                    {
                        // A web-opened form needs the user table placed in session on the first
                        // request; if it is gone, the submission is refused with Errormsg.
                        if (ViewState["ISOPENEDBY"].ToString() != "FROMSHARECODES" && System.Web.HttpContext.Current.Session["dtUserSetting"] == null)
                        {
                            string scriptvaliduser = "Errormsg()";
                            ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", scriptvaliduser, true);
                            return;
                        }
                        clsSQLDBOperation tempObjectOutBlocks = new clsSQLDBOperation(ConString);
                        // Share-code forms are checked again at submit time, so a form that was
                        // switched off, expired or left its time window after loading is rejected.
                        if (ViewState["ISOPENEDBY"].ToString() == "FROMSHARECODES")
                        {
                            bool checkTimeActive = CheckFormStatus();
                            if (!checkTimeActive)
                            {
                                idSubmitFrm_Cont.InnerHtml = "";
                                Panel1.Visible = false;
                                DisplayUnavailableMsg();
                                return;
                            }
                        }
                        if (Request.QueryString["eid"] == null)
                        {
                            string scriptvaliduser = "Errormsg()";
                            ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", scriptvaliduser, true);
                            return;
                        }
                        // After Controls## is removed the payload splits on ♣ into at least 15
                        // fields: 0 to 5 the field lists, 6 inner HTML, 7 form name, 8
                        // description, 9 error score, 10 browser, 11 OS, 12 city, 13 country, 14
                        // IP. Fewer fields throw and end in Errormsg.
                        string[] strategy = Request[postEventArgumentID].Replace("Controls##", "").Split(new string[] { "♣" }, StringSplitOptions.None);
                        strControl = strategy[0].ToString();
                        strHeader = strategy[1].ToString();
                        strID = strategy[2].ToString();
                        strValue = strategy[3].ToString();
                        strName = strategy[4].ToString();
                        strText = strategy[5].ToString();

                        // The submitted inner HTML is kept in session under INNERHTML_ plus the
                        // form ID.
                        Session["INNERHTML_" + ViewState["EformID"]] = strategy[6].ToString();
                        strFormName = strategy[7].ToString();
                        strFormDesc = strategy[8].ToString();
                        intError = Convert.ToInt32(strategy[9]);
                        browserName = Convert.ToString(strategy[10]);
                        OSName = Convert.ToString(strategy[11]);
                        city = Convert.ToString(strategy[12]);
                        country = Convert.ToString(strategy[13]);
                        ip = Convert.ToString(strategy[14]);
                        dtControl = new System.Data.DataTable();
                        dtControl.Columns.Add("Control", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Header", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("ID", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Value", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Name", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Text", System.Type.GetType("System.String"));

                            // Each list drops the comma that follows a ♥ separator, so
                            // "Text♥,Radio♥,File" becomes "Text♥Radio♥File" before splitting.
                            strControl = strControl.Replace("♥,", "♥");
                            strHeader = strHeader.Replace("♥,", "♥");
                            strID = strID.Replace("♥,", "♥");
                            strValue = strValue.Replace("♥,", "♥");
                            strName = strName.Replace("♥,", "♥");
                            strText = strText.Replace("♥,", "♥");

                        // The six arrays are read by the same index below, so a shorter Header,
                        // IDs, Values, Names or Texts array throws inside the loop.
                        string[] Control = strControl.Split('♥');
                        string[] Header = strHeader.Split('♥');
                        string[] IDs = strID.Split('♥');
                        string[] Values = strValue.Split('♥');
                        string[] Names = strName.Split('♥');
                        string[] Texts = strText.Split('♥');
                        ArrayList Files = new ArrayList();
                        ArrayList Ofiles = new ArrayList();
                        ArrayList Onames = new ArrayList();
                        ArrayList FileTypes = new ArrayList();
                        // The three session lists for this form are taken over and their session
                        // entries cleared, so a repeated submission does not reuse the same
                        // uploads.
                        if (Session["FILESNAMES_" + ViewState["EformID"]] != null)
                        {
                            Files = (ArrayList)Session["FILESNAMES_" + ViewState["EformID"]];
                            Ofiles = (ArrayList)Session["ORIGINALFILESNAMES_" + ViewState["EformID"]];
                            Onames = (ArrayList)Session["ORIGINALNAMES_" + ViewState["EformID"]];
                            Session["FILESNAMES_" + ViewState["EformID"]] = null;
                            Session["ORIGINALFILESNAMES_" + ViewState["EformID"]] = null;
                            Session["ORIGINALNAMES_" + ViewState["EformID"]] = null;
                        }
                        // Collects the Text of every File field joined with ♠; a single File
                        // field's Text may itself hold several ♠-joined names.
                        string validFiles = "";
                        for (int i = 0; i <= Control.Length - 1; i++)
                        {
                            // Empty control entries, such as the one after a trailing separator,
                            // produce no row.
                            if (Control[i].ToString() != "")
                            {
                                if (Control[i].ToString() == "File")
                                {
                                    validFiles = validFiles + Texts[i].ToString() + "♠";
                                }
                                System.Data.DataRow workRow = dtControl.NewRow();
                                workRow["Control"] = Convert.ToString(Control[i]);
                                workRow["Header"] = Convert.ToString(Header[i]);

                                workRow["ID"] = Convert.ToString(IDs[i]);
                                workRow["Name"] = Convert.ToString(Names[i]);
                                // Escaped quotes (\') sent by the client are turned back into
                                // plain quotes.
                                workRow["Value"] = Convert.ToString(Values[i].ToString().Replace(@"\'", "'"));
                                // For radio, checkbox, dropdown and choicelist controls Text is
                                // filled from Value, so the saved COLVALUE holds the chosen
                                // values.
                                if (Control[i].ToString().ToLower() == "radio" || Control[i].ToString().ToLower() == "checkbox" || Control[i].ToString().ToLower() == "dropdown" || Control[i].ToString().ToLower() == "choicelist")
                                {
                                    workRow["Text"] = Convert.ToString(Values[i].ToString().Replace(@"\'", "'"));
                                }
                                else
                                {
                                    workRow["Text"] = Convert.ToString(Texts[i].ToString().Replace(@"\'", "'"));
                                }
                                dtControl.Rows.Add(workRow);
                            }
                        }
                        // "&apos;" is turned back into a quote and empty entries removed, so
                        // "a.pdf♠b.png♠" yields ["a.pdf", "b.png"].
                        string[] ActualFiles = validFiles.Replace("&apos;", "'").Split('♠');
                        ActualFiles = ActualFiles.Where(x => !string.IsNullOrEmpty(x)).ToArray();
                        ArrayList FilesP = new ArrayList();
                        int index = -1;
                        // Keeps only stored files whose name ends with a name still present in
                        // some File field. A removal sets i to -1 so the scan restarts at 0: Files
                        // ["x_a.pdf", "x_c.doc"] with ActualFiles ["a.pdf"] removes index 1,
                        // restarts, keeps "x_a.pdf". Files and Ofiles are pruned together.
                        for (int i = 0; i < Files.Count; i++)
                        {
                            for (int j = 0; j < ActualFiles.Length; j++)
                            {
                                if (Files[i].ToString().EndsWith(ActualFiles[j].ToString()))
                                {
                                    index = i;
                                    break;
                                }
                                else
                                    index = -1;
                            }
                            if (index == -1)
                            {
                                Files.RemoveAt(i);
                                Ofiles.RemoveAt(i);
                                i = -1;
                            }

                        }
                        // No file names in any File field means every stored upload is dropped.
                        if (ActualFiles.Length == 0)
                        {
                            Files.Clear();
                            Ofiles.Clear();
                        }
                        if (!isSaved)
                        {
                            clseForms newForm = new clseForms();
                            string strFromSource ="";
                            if(ViewState["ISOPENEDBY"]!=null)
                                strFromSource = ViewState["ISOPENEDBY"].ToString();
                            string strFormID = "";
                            if (Request.QueryString["eid"] == null)
                            {
                                string scriptvaliduser = "Errormsg()";
                                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", scriptvaliduser, true);
                                return;
                            }
                            // The form ID is decrypted again from the query string, with the same
                            // fallback as on the first request.
                            strFormID = Convert.ToString(GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["eid"], ""));
                            if (strFormID == null)
                                strFormID = Convert.ToString(GalbeRio.ModMain.OldDecrypt(Request.QueryString["eid"], "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "MD5", 9, "IV_PLACEHOLDER16", 192));
                            // Set before any saving, so the block cannot run again in this request
                            // even if saving fails.
                            isSaved = true;

                            // Later duplicates of an original file name, compared
                            // case-insensitively, get _1, _2 and so on before the extension, built
                            // from the first and last dot-separated parts: ["Scan.pdf",
                            // "scan.PDF", "SCAN.pdf"] becomes ["Scan.pdf", "scan_1.PDF",
                            // "SCAN_2.pdf"], and "a.b.pdf" becomes "a_1.pdf".
                            for (int i = 0; i < Ofiles.Count; i++)
                            {
                                int cnt = 1;
                                for (int j = i + 1; j < Ofiles.Count; j++)
                                {
                                    if (Ofiles[i].ToString().ToUpper(cl) == Ofiles[j].ToString().ToUpper(cl))
                                    {
                                        Ofiles[j] = Ofiles[j].ToString().Split('.').First() + "_" + cnt++ + "." + Ofiles[j].ToString().Split('.').Last();
                                    }
                                }
                            }
                            for (int i = 0; i < dtControl.Rows.Count; i++)
                            {
                                // The whole loop ends at once when outFileName is empty, leaving
                                // the File texts without the form-name prefix.
                                if (newForm.outFileName == "") { break; }
                                if (dtControl.Rows[i]["Control"].ToString().ToUpper(cl) == "FILE" && dtControl.Rows[i]["Text"].ToString().ToUpper(cl) != "")
                                {
                                    string[] tempf = dtControl.Rows[i]["Text"].ToString().Split('♠');
                                    for (int k = 0; k < tempf.Length; k++)
                                    {
                                        // Every name in a File field is prefixed with FormName and
                                        // an underscore.
                                        tempf[k] = newForm.FormName + "_" + tempf[k].ToString();

                                    }
                                    // Duplicate names within one field get a counter before the
                                    // extension kept by Path.GetExtension: ["F_a.png", "F_A.png"]
                                    // becomes ["F_a.png", "F_A_1.png"].
                                    for (int k = 0; k < tempf.Length; k++)
                                    {
                                        int cnt = 1;
                                        for (int j = k + 1; j < tempf.Length; j++)
                                        {
                                            if (tempf[k].ToString().ToUpper(cl) == tempf[j].ToString().ToUpper(cl))
                                            {
                                                tempf[j] = tempf[j].ToString().Split('.').First() + "_" + cnt++ + Path.GetExtension(tempf[j]);
                                            }
                                        }
                                    }
                                    // The renamed parts are joined back with ♠ into the field's
                                    // Text.
                                    for (int k = 0; k < tempf.Length; k++)
                                    {
                                        if (k == 0)
                                            dtControl.Rows[i]["Text"] = tempf[k].ToString();
                                        else
                                            dtControl.Rows[i]["Text"] = dtControl.Rows[i]["Text"].ToString() + "♠" + tempf[k].ToString();
                                    }
                                }


                            }
                            dtControl.AcceptChanges();
                            // FileTypes gets one entry, the field's Header, for each ♠-separated
                            // name in each File field, so it follows the file names in field
                            // order.
                            for (int i = 0; i < dtControl.Rows.Count; i++)
                            {
                                if (Convert.ToString(dtControl.Rows[i]["Control"]) == "File")
                                {
                                    string[] arr1 = dtControl.Rows[i]["Text"].ToString().Split('♠');
                                    for (int j = 0; j < arr1.Length; j++)
                                    {
                                        FileTypes.Add(dtControl.Rows[i]["Header"].ToString());
                                    }
                                }
                            }
                            tempObjectOutBlocks.OpenConnection();
                            // The instance number is taken before the document is created;
                            // SaveInstanceData converts it with Convert.ToInt32, so it must be
                            // numeric.
                            newForm.InstanceID = Common.GETMAXNO("WEBEFORMINSTANCEID", "", 10);

                            // The document is created before the transaction starts; if this fails
                            // nothing has been saved for the instance and the request ends with
                            // Errormsg.
                            if (!newForm.CreateDocument(strFormID, dtControl.Copy(), Files, strFromSource, Onames, FileTypes))
                            {
                                string Errormsg = "Errormsg()";
                                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", Errormsg, true);
                                tempObjectOutBlocks.closeConnection();
                                return;
                            }

                            // Instance data, file uploads and workflow start share one
                            // transaction, so a failure in any of them rolls back the others.
                            tempObjectOutBlocks.BeginTran();
                            int instanceId;
                            instanceId = SaveInstanceData(strFormID, newForm.importedFileID, newForm.InstanceID, newForm.EntryID, ref tempObjectOutBlocks);
                            if (instanceId == 0)
                            {
                                string Errormsg = "Errormsg()";
                                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", Errormsg, true);
                                tempObjectOutBlocks.RollbackTran();
                                // The rollback covers only work done after BeginTran, so the
                                // CONTAINER row with importedFileID is deleted separately.
                                tempObjectOutBlocks.cmdExecuteNonQuery("DELETE FROM CONTAINER WHERE FILEID='" + newForm.importedFileID + "'",null,null,null,null);
                                tempObjectOutBlocks.closeConnection();
                                return;
                            }
                            else
                            {
                                // Uploads and the workflow start happen only when at least one
                                // uploaded file survived the matching above.
                                if (Files.Count > 0)
                                {
                                    string strText1 = "";
                                    // With CustomPDF 2 no files are uploaded and the workflow
                                    // receives only the imported document's ID.
                                    if (newForm.CustomPDF != 2)
                                        strText1 = UploadFiles(Files, Ofiles, instanceId, Onames, newForm, ref tempObjectOutBlocks);
                                    else
                                        strText1 = newForm.importedFileID;
                                    // An empty result is how UploadFiles reports failure, so the
                                    // same rollback and CONTAINER cleanup as above apply.
                                    if (strText1 == "")
                                    {
                                        string Errormsg = "Errormsg()";
                                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", Errormsg, true);
                                        tempObjectOutBlocks.RollbackTran();
                                        tempObjectOutBlocks.cmdExecuteNonQuery("DELETE FROM CONTAINER WHERE FILEID='" + newForm.importedFileID + "'", null, null, null, null);
                                        tempObjectOutBlocks.closeConnection();
                                        return;
                                    }

                                    // A non-empty SubmitAssignWF starts that workflow on the
                                    // comma-separated file IDs; share-code submissions use owner
                                    // UR0000, others the logged-in user.
                                    if (newForm.SubmitAssignWF != "")
                                    {
                                        ArrayList propNames = new ArrayList();
                                        ArrayList propValues = new ArrayList();
                                        propNames.Add("FILEIDS");
                                        propValues.Add(strText1);
                                        propNames.Add("WFID");
                                        propValues.Add(newForm.SubmitAssignWF);
                                        propNames.Add("OWNERID");
                                        if (newForm.openedFrom == "FROMSHARECODES")
                                            propValues.Add("UR0000");
                                        else
                                            propValues.Add(clsAppSetting.ApplicationSetting.UserID);
                                        tempObjectOutBlocks.storeProcedureNonQuery("WEBEFORM_WORKFLOWINITIATE", propNames, propValues);
                                    }
                                }
                            }
                            // Commit is reached only when the instance save and any uploads
                            // succeeded.
                            tempObjectOutBlocks.CommitTran();
                            tempObjectOutBlocks.closeConnection();
                            if (instanceId != 0)
                            {
                                // The success page reads CONFMSG_ as
                                // "SubmitIsConfirm♠SubmitConfText♠ThemeID".
                                Session["CONFMSG_" + ViewState["EformID"]] = newForm.SubmitIsConfirm + "♠" + newForm.SubmitConfText + "♠" + ViewState["ThemeID"].ToString();
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "OpenSuccessPage()", true);
                            }

                        }
                        // The working lists are cleared after each submission attempt that reaches
                        // this point.
                        Files.Clear();
                        FilesP.Clear();
                        Ofiles.Clear();
                        Onames.Clear();
                    }
                }
            }
            catch (Exception ex)
            {
                string Errormsg = "Errormsg()";
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", Errormsg, true);
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Comma-separated file IDs built by UploadFiles, starting with the imported document's ID.
        /// </summary>
        string uploadedFiles = "";
        string instanceID = "";
        /// <summary>
        /// Reads each name in files from the Upload folder and sends it with
        /// WEBEFORM_UPLOADFILEDATA on the caller's transaction. Index i of files must match index i
        /// of ReallFiles. Returns the ID list, or an empty string after logging any exception,
        /// which the caller treats as failure.
        /// </summary>
        private string UploadFiles(ArrayList files, ArrayList orgFiles, int instanceID, ArrayList ReallFiles, clseForms createForm, ref clsSQLDBOperation con)
        {
            try
            {
                uploadedFiles = createForm.importedFileID;

                // When true, the file is not added as a separate container entry and its returned
                // ID is left out of the result.
                bool appendPDF = false;
                for (int i = 0; i < files.Count; i++)
                {
                    byte[] bytes = Common.GetBytesFromFile(Server.MapPath("../Upload/" + files[i].ToString()));
                    ArrayList ParamsNames = new ArrayList();
                    ArrayList Params = new ArrayList();
                    ArrayList Params_Types = new ArrayList();
                    ArrayList Params_Sizes = new ArrayList();
                    ArrayList Params_Table = new ArrayList();
                    ArrayList Params_Returns = new ArrayList();
                    // PDF and the image types JPG, JPEG, PNG, TIFF, TIF and GIF, judged by the
                    // text after the last dot, may be appended instead of stored on their own.
                    if (files[i].ToString().Split('.').Last().ToUpper(cl) == "PDF" || files[i].ToString().Split('.').Last().ToUpper(cl) == "JPG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "JPEG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "PNG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "TIFF" || files[i].ToString().Split('.').Last().ToUpper(cl) == "TIF" || files[i].ToString().Split('.').Last().ToUpper(cl) == "GIF")
                    {
                        // CustomPDF 1: every PDF or image is appended when AppendFiles is set, and
                        // added as its own entry otherwise.
                        if (createForm.CustomPDF == 1)
                        {
                            if (createForm.AppendFiles)
                            {
                                ParamsNames.Add("ADDINTOCONTAINER");
                                Params.Add("NO");
                                Params_Table.Add(1);
                                Params_Types.Add(System.Data.SqlDbType.VarChar);
                                Params_Sizes.Add(10);
                                appendPDF = true;
                            }
                            else
                            {
                                ParamsNames.Add("ADDINTOCONTAINER");
                                Params.Add("YES");
                                Params_Table.Add(1);
                                Params_Types.Add(System.Data.SqlDbType.VarChar);
                                Params_Sizes.Add(10);
                                appendPDF = false;
                            }
                        }
                        else if (createForm.CustomPDF == 0)
                        {
                            if ((createForm.AppendFiles && createForm.IsConvertToPDF) || (createForm.AppendFiles && files[i].ToString().Split('.').Last().ToUpper(cl) != "PDF") || (createForm.AppendFiles && (files[i].ToString().Split('.').Last().ToUpper(cl) == "JPG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "JPEG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "PNG" || files[i].ToString().Split('.').Last().ToUpper(cl) == "TIFF" || files[i].ToString().Split('.').Last().ToUpper(cl) == "TIF" || files[i].ToString().Split('.').Last().ToUpper(cl) == "GIF")))
                            {
                                ParamsNames.Add("ADDINTOCONTAINER");
                                Params.Add("NO");
                                Params_Table.Add(1);
                                Params_Types.Add(System.Data.SqlDbType.VarChar);
                                Params_Sizes.Add(10);
                                appendPDF = true;
                            }
                            else
                            {
                                ParamsNames.Add("ADDINTOCONTAINER");
                                Params.Add("YES");
                                Params_Table.Add(1);
                                Params_Types.Add(System.Data.SqlDbType.VarChar);
                                Params_Sizes.Add(10);
                                appendPDF = false;
                            }
                        }
                    }
                    else
                    {
                        ParamsNames.Add("ADDINTOCONTAINER");
                        Params.Add("YES");
                        Params_Table.Add(1);
                        Params_Types.Add(System.Data.SqlDbType.VarChar);
                        Params_Sizes.Add(10);
                        appendPDF = false;
                    }

                    // The only parameter given table value 3; after the call the first entry of
                    // Params_Returns is read as this file's ID.
                    ParamsNames.Add("FILEID");
                    Params.Add(createForm.importedFileID);
                    Params_Table.Add(3);
                    Params_Types.Add(SqlDbType.NVarChar);
                    Params_Sizes.Add(createForm.importedFileID.Length);

                    ParamsNames.Add("EFORMINSTANCEID");
                    Params.Add(instanceID);
                    Params_Table.Add(1);
                    Params_Types.Add(SqlDbType.Int);
                    Params_Sizes.Add(10);

                    ParamsNames.Add("FILENAME");
                    // With no outFileName the original name is sent at its own length; otherwise
                    // outFileName loses its last extension on the first pass and the name sent is
                    // FormName, an underscore and the original name, sized 255.
                    if (createForm.outFileName == "")
                    { Params.Add(ReallFiles[i].ToString()); Params_Sizes.Add(ReallFiles[i].ToString().Length); }
                    else
                    {
                        if (createForm.outFileName.Contains('.'))
                            createForm.outFileName = createForm.outFileName.Substring(0, createForm.outFileName.LastIndexOf('.'));
                        Params.Add(createForm.FormName + "_" + ReallFiles[i].ToString());
                        Params_Sizes.Add(255);
                    }
                    Params_Table.Add(1);
                    Params_Types.Add(SqlDbType.NVarChar);

                    ParamsNames.Add("FILECONTENT");
                    Params.Add(bytes);
                    Params_Table.Add(1);
                    Params_Types.Add(SqlDbType.Binary);
                    Params_Sizes.Add(bytes.Length);

                    ParamsNames.Add("PROPERTYIDS");
                    Params.Add(createForm.assignedProIDs);
                    Params_Table.Add(1);
                    Params_Types.Add(SqlDbType.VarChar);
                    Params_Sizes.Add(1000);

                    ParamsNames.Add("PROPERTYVALS");
                    Params.Add(createForm.assignedProValues);
                    Params_Table.Add(1);
                    Params_Types.Add(SqlDbType.NVarChar);
                    Params_Sizes.Add(createForm.assignedProValues.Length);

                    // Page count stays 0 unless the extension can be opened by the viewer, in
                    // which case the thumbnail call sets it; a null result is sent as DBNull.
                    int? thumCount = 0;
                    MemoryStream ms = new MemoryStream(bytes);
                    ParamsNames.Add("PGCOUNT");
                    if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(files[i].ToString())))
                    {
                        Common.CreateThumbnailNew(ms, 170, 220, ref thumCount,1);
                        ms.Close(); ms.Dispose();
                    }
                    if (thumCount.HasValue)
                        Params.Add(thumCount);
                    else
                        Params.Add(DBNull.Value);

                    Params_Table.Add(1);
                    Params_Types.Add(System.Data.SqlDbType.Int);
                    Params_Sizes.Add(4);

                    ParamsNames.Add("HASHCODEB");
                    byte[] hash;
                    // GetExtension applied twice still gives the last extension: "mail.msg" gives
                    // ".msg" both times, then ".MSG".
                    string extHash = System.IO.Path.GetExtension(Path.GetExtension(ReallFiles[i].ToString())).ToUpper();
                    // Mail files are hashed on their message ID, so two copies of the same message
                    // hash alike even if their bytes differ; other files are hashed on their
                    // content.
                    if (extHash == ".MSG" || extHash == ".EML")
                    {
                        string msgId = EvlaVia.Common.GetMsgId(bytes, extHash);
                        hash = GalbeRio.ModMain.GetHash(ref msgId);
                    }
                    else
                        hash = GalbeRio.ModMain.GetHash(ref bytes);
                    Params.Add(hash);
                    Params_Table.Add(1);
                    Params_Types.Add(System.Data.SqlDbType.Binary);
                    Params_Sizes.Add(8);

                    con.storeProcedureNonQuery("WEBEFORM_UPLOADFILEDATA", ParamsNames, Params, Params_Table, ref Params_Returns, Params_Types, Params_Sizes);
                    // Example: importedFileID "F1" and two files stored as their own entries that
                    // return "F2" and "F3" give "F1,F2,F3".
                    if (!appendPDF)
                        uploadedFiles = uploadedFiles + "," + Params_Returns[0].ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            return uploadedFiles;
        }

        /// <summary>
        /// Errors are only logged, so a failed count never stops the form from loading.
        /// </summary>
        private void IncrementViewCountToOne(string FormID)
        {
            try
            {
                clsSQLDBOperation dbObject = new clsSQLDBOperation(ConString);
                ArrayList Propnames = new ArrayList();
                ArrayList PropVals = new ArrayList();
                Propnames.Add("EFORMID");
                PropVals.Add(FormID);
                dbObject.storeProcedureNonQuery("WEBEFORM_INCREMENTFORMVIEWCOUNT", Propnames, PropVals);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Saves one filled-form instance from dtControl and the payload fields ip, country, city,
        /// browserName, OSName and intError, so it must run after the payload is parsed. Returns
        /// the INSTANCEID the procedure hands back, or 0 after logging any exception, which the
        /// caller treats as failure.
        /// </summary>
        private int SaveInstanceData(string eFormID, string importedFileID, string instanceID, string cid, ref clsSQLDBOperation con)
        {

            try
            {
                ArrayList Propnames = new ArrayList();
                ArrayList PropVals = new ArrayList();
                ArrayList p_size = new ArrayList();
                ArrayList p_type = new ArrayList();
                ArrayList p_table = new ArrayList();
                ArrayList p_return = new ArrayList();
                Propnames.Add("MODE");
                PropVals.Add(0);
                p_table.Add(1);
                p_type.Add(SqlDbType.Bit);
                p_size.Add(1);
                Propnames.Add("EFORMID");
                PropVals.Add(eFormID);
                p_table.Add(1);
                p_type.Add(SqlDbType.VarChar);
                p_size.Add(10);
                Propnames.Add("INSTANCEID");
                // A non-numeric instanceID throws here and the method returns 0.
                PropVals.Add(Convert.ToInt32(instanceID));
                p_table.Add(3);
                p_type.Add(SqlDbType.Int);
                p_size.Add(10);
                // FILLINGDATE is when the form was opened and FILLEDDATE when it was submitted, so
                // the two together give the time spent filling it.
                Propnames.Add("FILLINGDATE");

                /// Session["FILLINGDATE"] added for getting exact date while saving
                if (Session["FILLINGDATE"] != null)
                    PropVals.Add(Session["FILLINGDATE"]);
                else
                    PropVals.Add(System.DateTime.Now);
                p_table.Add(1);
                p_type.Add(SqlDbType.DateTime);
                p_size.Add(10);
                Propnames.Add("FILLEDDATE");
                PropVals.Add(System.DateTime.Now);
                p_table.Add(1);
                p_type.Add(SqlDbType.DateTime);
                p_size.Add(10);
                Propnames.Add("IPADDRESS");
                PropVals.Add(ip);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(20);
                Propnames.Add("COUNTRY");
                PropVals.Add(country);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(50);
                Propnames.Add("EFORMCOMMENTS");
                PropVals.Add("");
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(1000);

                // Builds four parallel ♣-terminated strings: rows (t1, Name, Ann) and (r1, Gender,
                // F) give ColID "t1♣r1♣", ColName "Name♣Gender♣" and ColValue "Ann♣F♣". Both
                // branches produce what appending to an empty string would.
                string ColName = "";
                string ColValue = "";
                string ColID = "";
                string ColType = "";
                for (int i = 0; i <= dtControl.Rows.Count - 1; i++)
                {
                    if (i == 0)
                    {
                        ColID = dtControl.Rows[i]["ID"].ToString().Trim() + @"♣";
                        // HEADER and TEXT find the Header and Text columns because DataTable
                        // column lookup falls back to a case-insensitive match.
                        ColName = dtControl.Rows[i]["HEADER"].ToString().Trim() + @"♣";
                        ColValue = dtControl.Rows[i]["TEXT"].ToString().Trim() + @"♣";
                        ColType = dtControl.Rows[i]["Control"].ToString().Trim() + @"♣";
                    }
                    else
                    {
                        ColID = ColID + dtControl.Rows[i]["ID"].ToString().Trim() + @"♣";
                        ColName = ColName + dtControl.Rows[i]["HEADER"].ToString().Trim() + @"♣";
                        ColValue = ColValue + dtControl.Rows[i]["TEXT"].ToString().Trim() + @"♣";
                        ColType = ColType + dtControl.Rows[i]["Control"].ToString().Trim() + @"♣";
                    }
                }
                Propnames.Add("COLNAMEID");
                PropVals.Add(ColID);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(ColID.Length);

                Propnames.Add("COLNAME");
                PropVals.Add(ColName);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(ColName.Length);

                // Only CRLF pairs are removed from the values; a lone line feed stays.
                ColValue = ColValue.Replace("\r\n", "");
                Propnames.Add("COLVALUE");
                PropVals.Add(ColValue);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add((ColValue.Length));

                Propnames.Add("COLTYPE");
                PropVals.Add(ColType);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add((ColType.Length));

                Propnames.Add("CITY");
                PropVals.Add(city);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(100);

                string appName = browserName;
                Propnames.Add("BROWSER");
                PropVals.Add(appName);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(100);

                Propnames.Add("OS");
                PropVals.Add(OSName);
                p_table.Add(1);
                p_type.Add(SqlDbType.NVarChar);
                p_size.Add(50);

                Propnames.Add("ERRORSCORE");
                PropVals.Add(intError);
                p_table.Add(1);
                p_type.Add(SqlDbType.Int);
                p_size.Add(10);

                Propnames.Add("IMPORTEDFILEID");
                PropVals.Add(importedFileID);
                p_table.Add(1);
                p_type.Add(SqlDbType.Char);
                p_size.Add(10);

                Propnames.Add("CUSTOMID");
                // A null custom ID is sent as an empty string with size 1.
                if (cid == null)
                {
                    PropVals.Add("");
                    p_table.Add(1);
                    p_type.Add(SqlDbType.NVarChar);
                    p_size.Add(1);
                }
                else
                {
                    PropVals.Add(cid);
                    p_table.Add(1);
                    p_type.Add(SqlDbType.NVarChar);
                    p_size.Add(cid.Length);
                }

                con.storeProcedureNonQuery("WEBEFORM_SAVEUPDATEINSTANCEDATA", Propnames, PropVals, p_table, ref p_return, p_type, p_size);
                // The INSTANCEID output comes back as the first returned value.
                return Convert.ToInt32(p_return[0].ToString());
                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return 0;
            }

        }
        /// <summary>
        /// Maps a two-letter region code to its English name. Every specific culture's region is
        /// stored under its three-letter code, later cultures overwriting earlier ones with the
        /// same code, then the map is scanned in key order for a case-sensitive match: "US" gives
        /// "United States". Returns an empty string when nothing matches.
        /// </summary>
        private string ConvertCountryCodeToName(string countryCode)
        {
            string name = "";
            try
            {
                var mapping = new Dictionary<string, RegionInfo>();
                foreach (CultureInfo ci in CultureInfo.GetCultures(CultureTypes.SpecificCultures))
                {
                    // Cultures whose LCID cannot create a RegionInfo are skipped.
                    try
                    {
                        RegionInfo ri = new RegionInfo(ci.LCID);
                        mapping[ri.ThreeLetterISORegionName] = ri;
                    }
                    catch (CultureNotFoundException)
                    {
                    }
                }
                foreach (var kvp in mapping.OrderBy(entry => entry.Key))
                {
                    if (kvp.Value.TwoLetterISORegionName == countryCode)
                    {
                        name = kvp.Value.EnglishName.ToString();
                        break;
                    }
                }
                return name;
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        /// <summary>
        /// Stores the first six characters of a new GUID, hexadecimal digits, as this form's
        /// captcha code and points the image at GenerateCaptcha.ashx. The ticks value changes the
        /// URL every time so the browser fetches a new image; CaptchaValue later checks the typed
        /// text against the stored code.
        /// </summary>
        public void UpdateCaptchaText()
        {
            try
            {
                Session["Captcha_" + ViewState["EformID"]] = Guid.NewGuid().ToString().Substring(0, 6);

                Image1.ImageUrl = "GenerateCaptcha.ashx?" + DateTime.Now.Ticks.ToString() + "&eid=" + ViewState["EformID"];
                UpdatePanel1.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Uses the same script key myJsFn as the Errormsg calls, so only the first script
        /// registered under that key in a request is emitted.
        /// </summary>
        public void DisplayUnavailableMsg()
        {
            string scriptvaliduser = "ShowSharelinkMessage()";
            ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", scriptvaliduser, true);

        }

        /// <summary>
        /// Returns false only for share-code opens whose form is switched off, past its expiry day
        /// or outside today's time window. Reads table 0 row 0 of the ALLFORMDATA copy, so that
        /// must be in ViewState first. Any exception is logged and the form is treated as open.
        /// </summary>
        public bool CheckFormStatus()
        {
            try
            {               
                System.Data.DataSet ds = (System.Data.DataSet)ViewState["ALLFORMDATA"];
                if (ViewState["ISOPENEDBY"].ToString() == "FROMSHARECODES" && !Convert.ToBoolean(ds.Tables[0].Rows[0]["STATUS"]))
                    return false;
                if (ViewState["ISOPENEDBY"].ToString() == "FROMSHARECODES")
                {
                    if ((Convert.ToString(ds.Tables[0].Rows[0]["EXPIREON"]) != "" || ds.Tables[0].Rows[0]["EXPIREON"] != null))
                    {
                        System.DateTime currentDate = System.DateTime.Now;
                        if (Convert.ToString(ds.Tables[0].Rows[0]["EXPIREON"]) != "")
                        {
                            System.DateTime dtTravelEnd = Convert.ToDateTime(ds.Tables[0].Rows[0]["EXPIREON"].ToString());
                            // Both dates are cut to their short date text, so the form stays open
                            // through its whole expiry day and closes the day after.
                            if (Convert.ToDateTime(currentDate.ToShortDateString()) > Convert.ToDateTime(dtTravelEnd.ToShortDateString()))
                                return false;
                        }
                        // SCHEDULE holds seven ♣-separated "start,end" entries, Monday first and
                        // Sunday last; ",," marks a closed day.
                        string strTime = Convert.ToString(ds.Tables[0].Rows[0]["SCHEDULE"]);
                        // Short time text drops seconds; Convert.ToDateTime turns it and the
                        // schedule times into today's date at those times.
                        string CurrentTime = currentDate.ToShortTimeString();
                        if (strTime != "")
                        {
                            string[] Time = strTime.Split('♣');
                            // DayOfWeek names are English whatever the culture, so the case labels
                            // match.
                            string dayvalue = Convert.ToString(currentDate.DayOfWeek);
                            for (int j = 0; j < Time.Length; j++)
                            {
                                switch (dayvalue)
                                {
                                    // The current time must be strictly between start and end:
                                    // with "09:00,17:00", 17:00 is rejected and 16:59 accepted. An
                                    // entry list shorter than today's index throws and the form is
                                    // treated as open.
                                    case "Monday":
                                        if (Time[0].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[0].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[0].Split(',')[1])))
                                            return false;
                                        break;
                                    case "Tuesday":
                                        if (Time[1].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[1].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[1].Split(',')[1])))
                                            return false;
                                        break;
                                    case "Wednesday":
                                        if (Time[2].ToString() == ",,")
                                            return false;
                                        else 
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[2].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[2].Split(',')[1])))
                                            return false;
                                        break;
                                    case "Thursday":
                                        if (Time[3].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[3].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[3].Split(',')[1])))
                                            return false;
                                        break;
                                    case "Friday":
                                        if (Time[4].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[4].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[4].Split(',')[1])) || Time[4].ToString() == ",,")
                                            return false;
                                        break;
                                    case "Saturday":
                                        if (Time[5].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[5].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[5].Split(',')[1])))
                                            return false;
                                        break;
                                    case "Sunday":
                                        if (Time[6].ToString() == ",,")
                                            return false;
                                        else
                                            if (!(Convert.ToDateTime(CurrentTime) > Convert.ToDateTime(Time[6].Split(',')[0])) || !(Convert.ToDateTime(CurrentTime) < Convert.ToDateTime(Time[6].Split(',')[1])))
                                            return false;
                                        break;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return true;
        }
        /// <summary>
        /// Decrypts the URL-decoded eid like Page_Load and compares the input with this form's
        /// stored captcha code, exactly and case-sensitively. A missing code for the form throws to
        /// the caller, as nothing here catches it.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static bool CaptchaValue(string eid, string SessionInput)
        {
            string strFormID = Convert.ToString(GalbeRio.ModMain.DecryptStringWeb(System.Web.HttpUtility.UrlDecode(eid), ""));
            if (strFormID == null)
                strFormID = Convert.ToString(GalbeRio.ModMain.OldDecrypt(System.Web.HttpUtility.UrlDecode(eid), "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "MD5", 9, "IV_PLACEHOLDER16", 192));
            if (System.Web.HttpContext.Current.Session["Captcha_" + strFormID].ToString() == SessionInput)
            {
                return true;
            }
            else
                return false;
        }

        [System.Web.Services.WebMethod(EnableSession = true)]
        public static bool SaveFilesToFolder(string FilePath)
        {
            return true;
        }
        /// <summary>
        /// Looks up Tag in the e-form resources for the LNCulture language; a missing tag gives
        /// null and any exception gives an empty string.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetResourceText(string Tag)
        {
            try
            {
                return Resources.eFormResources.ResourceManager.GetString(Tag, new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false));
            }
            catch(Exception ex)
            {
                return "";
            }
        }

        /// <summary>
        /// Returns the rules table (index 7) and table 9 of WEBEFORM_GETEFORMDATA as DataSet XML.
        /// After an exception the XML holds only the tables added before it, possibly none.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetRules(string eid)
        {
            System.Data.DataSet ds1 = new System.Data.DataSet();
            try
            {
                string strFormID = Convert.ToString(GalbeRio.ModMain.DecryptStringWeb(System.Web.HttpUtility.UrlDecode(eid), ""));
                if (strFormID == null)
                    strFormID = Convert.ToString(GalbeRio.ModMain.OldDecrypt(System.Web.HttpUtility.UrlDecode(eid), "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "MD5", 9, "IV_PLACEHOLDER16", 192));


                clsSQLDBOperation dbObject = new clsSQLDBOperation(Common.GetConnStr());

                System.Data.DataSet dsEFormData = new System.Data.DataSet();
                var dtEFormList = new System.Data.DataTable();
                ArrayList H_Propnames = new ArrayList();
                ArrayList H_PropVals = new ArrayList();

                H_Propnames.Add("EFORMID");
                H_PropVals.Add(strFormID);

                dbObject.storeProcedureDataset("WEBEFORM_GETEFORMDATA", ref dsEFormData, H_Propnames, H_PropVals, null, null);
                ds1.Tables.Add(dsEFormData.Tables[7].Copy());
                ds1.Tables.Add(dsEFormData.Tables[9].Copy());
                dbObject.closeConnection();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return ds1.GetXml();
        }
        /// <summary>
        /// For a STATIC property returns its sorted values as DataSet XML; for TEXT, DATE or
        /// NUMERIC returns just that word instead of XML; for any other type returns the rows of
        /// IDX_USERGROUP_STRING for its DYNAMIC_TAGS. An unknown property gives the XML of an empty
        /// table.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetDynamicIndexValues(string Index)
        {

            System.Data.DataSet ds = new System.Data.DataSet();
            try
            {
                clsSQLDBOperation dbObject = new clsSQLDBOperation(Common.GetConnStr());
                System.Data.DataSet dt = new System.Data.DataSet();

                System.Data.DataTable dtFormList = new System.Data.DataTable();
                System.Data.DataTable dtFormList1 = new System.Data.DataTable();
                // Single quotes are doubled so the ID fits inside the SQL string literal.
                string safeIndex = Convert.ToString(Index).Replace("'", "''");
                dtFormList = dbObject.cmdDataTable("SELECT DYNAMIC_TAGS, DATATYPE FROM PROPERTIES WHERE PROPERTYID = '" + safeIndex + "'");
                if (dtFormList.Rows.Count > 0)
                {
                    if (Convert.ToString(dtFormList.Rows[0]["DATATYPE"]).ToUpper() == "STATIC")
                    {
                        dtFormList1 = dbObject.cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID = '" + safeIndex + "' ORDER BY PROPERTYVALUE ASC");
                    }
                    else if (Convert.ToString(dtFormList.Rows[0]["DATATYPE"]).ToUpper() == "TEXT")
                    {
                        return "Text";
                    }
                    else if (Convert.ToString(dtFormList.Rows[0]["DATATYPE"]).ToUpper() == "DATE")
                    {
                        return "Date";
                    }
                    else if (Convert.ToString(dtFormList.Rows[0]["DATATYPE"]).ToUpper() == "NUMERIC")
                    {
                        return "Numeric";
                    }
                    else
                    {
                        // The DYNAMIC_TAGS text is passed as a Unicode literal with its quotes
                        // doubled.
                        dtFormList1 = dbObject.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + Convert.ToString(dtFormList.Rows[0]["DYNAMIC_TAGS"]).Replace("'", "''") + "')");
                    }

                }
                ds.Tables.Add(dtFormList1.Copy());
                dbObject.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return ds.GetXml();
        }
        /// <summary>
        /// Returns each distinct stored value of the property, sorted, as DataSet XML for
        /// autocomplete; errors give the XML of an empty data set.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetPropertyValuesAutoComplete(string strPropID)
        {
            System.Data.DataSet ds = new System.Data.DataSet();
            try
            {
                clsSQLDBOperation dbObject = new clsSQLDBOperation(Common.GetConnStr());
                System.Data.DataSet dt = new System.Data.DataSet();

                System.Data.DataTable dtFormList = new System.Data.DataTable();
                dtFormList = dbObject.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE) AS PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID ='" + Convert.ToString(strPropID).Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                ds.Tables.Add(dtFormList.Copy());
                dbObject.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return ds.GetXml();
        }

        [System.Web.Services.WebMethod(EnableSession = true)]
        public static bool DeleteUploadedFile(string FileName)
        {
            try
            {
                string strFormID = GalbeRio.ModMain.DecryptStringWeb(System.Web.HttpContext.Current.Request.QueryString["eid"], "").ToString();
                
                // The form ID comes from the eid value in this request's query string, with the
                // same fallback decryption as elsewhere.
                strFormID = Convert.ToString(GalbeRio.ModMain.DecryptStringWeb(System.Web.HttpContext.Current.Request.QueryString["eid"], ""));
                if (strFormID == null)
                    strFormID = Convert.ToString(GalbeRio.ModMain.OldDecrypt(System.Web.HttpContext.Current.Request.QueryString["eid"], "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "MD5", 9, "IV_PLACEHOLDER16", 192));
                    
                
                
                
                // GetFileName keeps only the last part of the name, so the deleted path always
                // lies in the Upload folder; File.Delete does nothing when the file does not
                // exist.
                System.IO.File.Delete(System.Web.HttpContext.Current.Server.MapPath("../Upload/" + System.IO.Path.GetFileName(FileName)));
                ArrayList Files = new ArrayList();
                ArrayList Ofiles = new ArrayList();
                ArrayList Onames = new ArrayList();
                if (System.Web.HttpContext.Current.Session["FILESNAMES_" + strFormID] != null)
                {
                    Files = (ArrayList)System.Web.HttpContext.Current.Session["FILESNAMES_" + strFormID];
                    Ofiles = (ArrayList)System.Web.HttpContext.Current.Session["ORIGINALFILESNAMES_" + strFormID];
                    Onames = (ArrayList)System.Web.HttpContext.Current.Session["ORIGINALNAMES_" + strFormID];
                    // The same index is removed from all three session lists so their entries stay
                    // aligned for the next submission.
                    int fileIndex = Files.IndexOf(FileName);
                    if (fileIndex != -1)
                    {
                        Files.RemoveAt(fileIndex);
                        Ofiles.RemoveAt(fileIndex);
                        Onames.RemoveAt(fileIndex);
                    }
                    System.Web.HttpContext.Current.Session["FILESNAMES_" + strFormID] = Files;
                    System.Web.HttpContext.Current.Session["ORIGINALFILESNAMES_" + strFormID] = Ofiles;
                    System.Web.HttpContext.Current.Session["ORIGINALNAMES_" + strFormID] = Onames;
                }
                // Returns true whether or not the name was found in the session lists; only an
                // exception gives false.
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
      
    }
}
