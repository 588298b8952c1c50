/*
 * Edits the stored settings of one eForm in an ASP.NET Web Forms page, across general, security,
 * sharing, email notification, submit behaviour, document creation and field-rule tabs. On the
 * first request Page_Load decrypts the form id from the query string, binds the lookup lists,
 * builds the share snippets and a QR image, and copies the WEBEFORM_GETEFORMDATA result into
 * public fields and control selections. Each postback carries a tag such as "GENERALTABDATA♠♠"
 * followed by ♠-separated values; Page_Load splits it into a positional array and calls the
 * matching update method, which writes through a stored procedure and registers a client script.
 * Session entries keyed "dtControls_", "FILE_" and "dtRulesData_" plus the form id are shared by
 * the load code, the update methods and the static page methods.
 */
using System;
using System.Collections;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using GalbeRio;
using System.IO;
using DevExpress.Web.ASPxRichEdit;
using DevExpress.XtraPrinting;
using DevExpress.XtraRichEdit;
using DevExpress.Web.ASPxSpreadsheet;
using DevExpress.Spreadsheet;
using DBOperation;
using EvlaVia;
using System.Data;
using System.Data.SqlClient;
using JalraVex.MelranexWorkflow;
using JalraVex;
using DevExpress.XtraEditors;
using System.Drawing;
using DevExpress.XtraPrinting.BarCode;
using DevExpress.Web;
using System.Text;
using DevExpress.Web.ASPxHtmlEditor;
using DevExpress.Web.Office;
using System.Globalization;
using System.Web.Script.Serialization;
using System.Linq;

namespace e_Forms
{
    public partial class Options : System.Web.UI.Page
    {
        #region Variable
        /// <summary>
        /// Connection string for every clsSQLDBOperation and stored-procedure call made by instance
        /// methods; the static page methods at the end cannot reach it and call Common.GetConnStr
        /// themselves.
        /// </summary>
        private String ConString = Common.GetConnStr();
        public String GeneralCategoryTheme = String.Empty;
        /// <summary>
        /// Workflow id read from the ASSIGNEDWFID column when the document-creation settings load;
        /// the same value is also pushed into idSubDrp_Wflow.Value, which only works after
        /// FillWorkFlowItems has bound that list.
        /// </summary>
        public String SubmitAssignWF = String.Empty;
        /// <summary>
        /// Comma-separated user and group ids from the EDITORLIST column. Page_Load walks the
        /// entries and selects each id it finds in idELSecDrp_Edt; ids no longer present in the
        /// list are skipped without error.
        /// </summary>
        public String EditorList = String.Empty;
        /// <summary>
        /// Data URI built in Page_Load from the PNG that GenerateBarcode draws, in the form
        /// "data:image/png;base64," followed by the encoded bytes, so it can be used directly as an
        /// image source.
        /// </summary>
        public String QRCode = String.Empty;
        /// <summary>
        /// Comma-separated ids from the DVUSERS column of the notification settings; each non-empty
        /// id selects the matching entry in idElEmDrp_User.
        /// </summary>
        public String DVUsers = String.Empty;
        public String AssignedProValue = String.Empty;
        /// <summary>
        /// Second part of the stored SAVELOCATION value, after the ♠ separator; the first part goes
        /// to fileIDPath.
        /// </summary>
        public string DynamicPath = "";
        /// <summary>
        /// Text and value of the category chosen in OptionsGeneralTabContentCategoryID. They are
        /// set on first load from the stored category name, set again after a CATEGORY postback and
        /// cleared after DELETECAT.
        /// </summary>
        public string selectedCategory = "";
        public string selectedCategoryID = "";

        /// <summary>
        /// Instance fields do not survive postbacks, so Page_Load also copies fileIDPath into
        /// ViewState, where updateDocumentCreation reads it back. The OpenVault postback only
        /// clears these two fields for the current request.
        /// </summary>
        string fileNamePath = "";
        string fileIDPath = "";
        // Rules Variables
        string ruleName = "";
        /// <summary>
        /// Working fields for the FIELDSRULE postback: each loop iteration overwrites them with one
        /// rule's slice of the posted data and passes them to clseForms.SaveRules, so after the
        /// loop they hold the last rule.
        /// </summary>
        string ControlField = "";
        string ControlFieldIDs = "";
        string ConditionFieldIDs = "";
        string ConditionValues = "";
        string CompareFieldIDs = "";
        string CompareValues = "";
        string Action = "";
        string ActionFields = "";
        string RuleData = "";
        string conditionTobeChecked = "";
        string SetValueIDs = "";
        string SetValueControls = "";
        string SetValueTo = "";
        string SetValue = "";
        public string resultPath = "";
        /// <summary>
        /// HTML-decoded RULEDATA of the stored rules; on first load the same markup is placed into
        /// idRulesDIV.
        /// </summary>
        public string RulesHTML = "";
        /// <summary>
        /// "WORD" when a DOC or DOCX template was loaded into DemoRichEdit, "EXCEL" when an XLS or
        /// XLSX template was loaded into Spreadsheet, and empty when the form has no stored
        /// template or it has another extension.
        /// </summary>
        public string ControlType = "";
        public string ShowDocTempDiv = "F";
        /// <summary>
        /// Fixed en-US culture used for the ToUpper calls on extensions and control types, so those
        /// comparisons do not follow the LNCulture setting applied in InitializeCulture; under some
        /// cultures upper-casing changes letters such as "i".
        /// </summary>
        public CultureInfo cl = new CultureInfo("en-US", true);
        /// <summary>
        /// Each array is filled from one postback argument split on ♠ with empty entries kept, so
        /// positions are fixed; the index each update method reads must match the order in which
        /// the client script joins the values.
        /// </summary>
        string[] generalData;
        string[] securityData;
        string[] shareData;
        string[] notificationData;
        string[] submitData;
        string[] documentCreation;
        private string UploadDirectory = "";

        #region Component Designer generated code
        private SqlConnection con;
        private SqlCommand cmd;
        private SqlDataAdapter da;
        /// <summary>
        /// These public fields hold the stored settings of the form. They are filled only during
        /// the request that runs the matching load code (the first request, or the DOCUMENTCREATION
        /// postback for the document-creation ones) and are not kept in ViewState, so on other
        /// postbacks they keep their defaults.
        /// </summary>
        public string FormName;
        public string GeneralTabDescription;
        public string GeneralTabDescriptionPrefix;
        public string GeneralTabDescriptionNumber;
        public string GeneralTabDescriptionINCR;
        public string GeneralTabCategory;
        public string ExpireOn;
        public string Schedule;
        public string SubmitIsConfirm;
        public string SubmitConfText;
        /// <summary>
        /// Stays false when the REVIEWCONF column is empty, because the conversion is skipped
        /// rather than given a default.
        /// </summary>
        public bool SubmitReviewConf;
        public string SubmitIsAssignWF;
        public bool SubmitIsDocStatus;
        public int SubmitDocFlagID;
        public string VisibilityList;
        public string ManagerList;
        public string PublicLink;
        public string HtmlLinkCode;
        public string HtmlButtonCode;
        public string JSCode;
        public bool EmailNotification;
        public string ToField;
        public string BCCField;
        public string Subject;
        public string EmailBody;
        public bool IncludeFormData;
        public bool IncludeDoc;
        public bool IncludeEmSubData;
        public bool DVNotification;
        public bool IsCreateDoc;
        public string TemplateFileName;
        public string FileContent;
        public string SaveLocation;
        public string SaveFileName;
        public string ConvertToPDF;
        public bool IsAssignProfile;
        public string AssignedProfileID;
        /// <summary>
        /// Marker passed to clseForms.SaveRules for each rule in a FIELDSRULE postback: the first
        /// call of the loop gets 0 and every later call in the same postback gets 1.
        /// </summary>
        public int tempRuleID;
        public string AppendFiles;
        public bool formStatus;
        public bool IsAssignProToFLD;
        /// <summary>
        /// Document type code stored in CUSTUMPDF. updateDocumentCreation writes 0 for DocType
        /// "Template", 2 for "uploaded" and 1 for anything else, including "AutoPDF"; a DBNull
        /// value loads as 0.
        /// </summary>
        public int CustomPDF;
        /// <summary>
        /// Display path that the NAMEPATH database function returns for the stored folder id;
        /// Page_Load also saves it in ViewState under "FolderPath".
        /// </summary>
        public string FolderPath;

        DataTable dtControls;
        /// <summary>
        /// Token tables built by BindControls and read by GenerateUL when it renders the date and
        /// time submenus; BindControls fills them before its first GenerateUL call, and the
        /// non-email branch of GenerateUL needs them to be filled.
        /// </summary>
        DataTable date;
        DataTable time;
        string resultFilePath;
        #endregion
        #endregion

        /// <summary>
        /// Runs before the controls are created and sets both the formatting culture and the UI
        /// culture from the LNCulture app setting, so eFormResources strings and date output such
        /// as the ToShortDateString used for ExpireOn follow that setting. The false argument
        /// ignores the server account's regional overrides.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();

        }

        /// <summary>
        /// Two paths: the first request loads everything from the database and session, while
        /// postbacks carry a tagged, ♠-separated string in the standard event argument field and
        /// only the first branch whose tag matches runs. Any exception in either path is handed to
        /// Common.Error_Display.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // The eid query value is decrypted once and kept in ViewState, so later
                    // postbacks and the session keys built from it ("dtControls_", "FILE_",
                    // "dtRulesData_") do not depend on the query string again.
                    ViewState["EformID"] = ModMain.DecryptStringWeb(Request.QueryString["eid"], "").ToString();
                    // The control table is expected to be in session already; this local hides the
                    // field of the same name. A missing entry gives null, which BindControls
                    // passes on to GenerateUL, where a null table just produces menus without form
                    // fields.
                    DataTable dtControls = (DataTable)Session["dtControls_" + ViewState["EformID"]?.ToString()];
                    BindControls(dtControls);

                    // The lists are bound before the stored settings are read below because
                    // selecting a saved value uses FindByValue or FindByText on their items, and a
                    // lookup before binding would find nothing.
                    FillWorkFlowItems();
                    FillDocIDItems();
                    FillUsers();
                    FillProfile();
                    BindCategory();

                    // setting the variable values to dispay Publis URL , Embedbale Code and HTML Button
                    string wPort = System.Web.HttpContext.Current.Request.Url.Port.ToString();
                    string wScheme = System.Web.HttpContext.Current.Request.Url.Scheme;
                    // The port is shown only when it is not the scheme's default: http on 80 or
                    // https on 443 gives an empty string, while http on 8080 gives ":8080" and
                    // https on 8443 gives ":8443".
                    string strPort;
                    if (wPort.ToString() != "80" && wScheme == "http")
                    {
                        strPort = ":" + wPort.ToString();
                    }
                    else if (wPort != "443" && wScheme == "https")
                    {
                        strPort = ":" + wPort.ToString();
                    }
                    else
                    {
                        strPort = string.Empty;
                    }

                    // The form id is encrypted with ModMain.EncryptString and URL-encoded, so it
                    // can go straight into the eid query parameter of the public link.
                    string Encrypted = HttpUtility.UrlEncode(ModMain.EncryptString(ViewState["EformID"].ToString().Trim(), "1m22vvv5"));
                    string sHostName = "";
                    DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);
                    // The WEBHOST server setting, when present, replaces the host taken from the
                    // request; "-1", an empty string or null mean it is not set.
                    sHostName = clsDocAdminDashB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();

                    if (sHostName == "-1" || sHostName == "" || sHostName == null)
                    {
                        // Built from the request: scheme, host, the optional port and the
                        // application path with a trailing slash, so an application path of
                        // "/forms" ends as "/forms/" and a root application ends in a single "/".
                        sHostName = string.Format("{0}://{1}{2}{3}", System.Web.HttpContext.Current.Request.Url.Scheme, System.Web.HttpContext.Current.Request.Url.Host, strPort, System.Web.VirtualPathUtility.AppendTrailingSlash(System.Web.HttpContext.Current.Request.ApplicationPath));
                    }
                    else
                    {
                        // A configured host is expected without a trailing slash, so one is added
                        // before "eForms/DataCollect.aspx" is appended; a setting that already
                        // ends in "/" would produce two.
                        sHostName = sHostName + "/";
                    }

                    // PublicLink, HtmlLinkCode, HtmlButtonCode and JSCode all embed the same
                    // target address, and GenerateBarcode builds it again from the same two parts,
                    // so a change to the path has to be made in each of these places.
                    PublicLink = sHostName + "eForms/DataCollect.aspx?eid=" + Encrypted;
                    HtmlLinkCode = "<a href=\"" + sHostName + "eForms/DataCollect.aspx?eid=" + Encrypted + "\" target=\"_blank\">"+Resources.eFormResources.A20+"</a>";
                    // The button snippet carries its own inline style block and opens the form in
                    // a new window on click, so it can be pasted into an outside page without any
                    // stylesheet.
                    HtmlButtonCode = "<style>.gray{display:inline-block;background:#d9dce0;background:-webkit-gradient(linear,left top,left bottom,from(#f4f3f3),to(#d9dce0));background: -moz-linear-gradient(top,  #f4f3f3,  #d9dce0);filter:  progid:DXImageTransform.Microsoft.gradient(startColorstr='#f4f3f3', endColorstr='#d9dce0');border: 1px solid #9C9C9C;box-shadow: 0 1px #FEFEFE inset;color: #434343;text-shadow: 1px 1px 0 #FFFFFF;-webkit-border-radius:2px;-moz-border-radius:2px;border-radius:2px;margin-top: 3px;padding: 7px 14px;cursor: pointer;font-family: arial;font-size:13px;}</style>" +
                                        "<a class=\"gray\" onclick=\"javascript:window.open('" + sHostName + "eForms/DataCollect.aspx?eid=" + Encrypted + "');\"> " + Resources.eFormResources.A20 + "</a>";
                    // The embeddable snippet waits until readyState is "complete", then creates a
                    // borderless full-size frame pointing at the form and appends it to the div
                    // written right after the script.
                    JSCode = "<script type=\"text/javascript\">document.onreadystatechange = function () {if (document.readyState == \"complete\") {var frame = document.createElement(\"iframe\");frame.id = 'eForm'; frame.frameBorder = '0'; frame.height = '100%';frame.width = '100%';frame.src = '" + sHostName + "eForms/DataCollect.aspx?eid=" + Encrypted + "';divDisplay.appendChild(frame);}}</script><div id=\"divDisplay\"></div>";
                    QRCode ="";

                    string Base64String;
                    // Both the bitmap returned by GenerateBarcode and the stream are disposed by
                    // the using blocks once the PNG bytes have been copied out.
                    using (Bitmap bitmap = GenerateBarcode(sHostName, Encrypted))
                    using (MemoryStream qrStream = new MemoryStream())
                    {
                        bitmap.Save(qrStream, System.Drawing.Imaging.ImageFormat.Png);
                        Base64String = Convert.ToBase64String(qrStream.ToArray());
                    }
                    QRCode = "data:image/png;base64," + Base64String;

                    // Setting the values based on stored information
                    DataSet dsEform = new DataSet();
                    // One parameter, EFORMID, is passed to WEBEFORM_GETEFORMDATA, using the name,
                    // value and type lists built here.
                    ArrayList keyEform = new ArrayList();
                    ArrayList valEform = new ArrayList();
                    ArrayList datatype = new ArrayList();
                    ArrayList valsize = new ArrayList();
                    ArrayList param = new ArrayList();

                    keyEform.Add("EFORMID");
                    valEform.Add(ViewState["EformID"].ToString());
                    datatype.Add(1);
                    param.Add(SqlDbType.VarChar);
                    valsize.Add(10);

                    // Tables of the returned set as read below: 0 general settings, 1 submit
                    // behaviour, 2 email notification, 3 document creation, 4 security, and 7 and
                    // 8 the rules.
                    clsDocAdminDashB.storeProcedureDataset("WEBEFORM_GETEFORMDATA", ref dsEform, keyEform, valEform, "Test", datatype);

                    // The tab settings are read only when the form's general row exists; otherwise
                    // the public fields keep their defaults, while the rules block after this if
                    // still runs.
                    if (dsEform.Tables[0].Rows.Count > 0)
                    {
                        // General Tab
                        FormName = Convert.ToString(dsEform.Tables[0].Rows[0]["NAME"]);
                        GeneralTabDescription = Convert.ToString(dsEform.Tables[0].Rows[0]["DESCRIPTION"]);
                        GeneralTabDescriptionPrefix = Convert.ToString(dsEform.Tables[0].Rows[0]["EID_PREFIX"]);
                        GeneralTabDescriptionNumber = Convert.ToString(dsEform.Tables[0].Rows[0]["EID_STARTNO"]);
                        GeneralTabDescriptionINCR = Convert.ToString(dsEform.Tables[0].Rows[0]["EID_INCRNO"]);
                        GeneralTabCategory = Convert.ToString(dsEform.Tables[0].Rows[0]["CATEGORYNAME"]);
                        formStatus = Convert.ToBoolean(dsEform.Tables[0].Rows[0]["STATUS"]);
                        // An empty EXPIREON (DBNull turns into "") leaves ExpireOn empty;
                        // otherwise the date is formatted with the thread culture set in
                        // InitializeCulture.
                        if (Convert.ToString(dsEform.Tables[0].Rows[0]["EXPIREON"]).ToString() != "")
                        {
                            ExpireOn = Convert.ToDateTime(dsEform.Tables[0].Rows[0]["EXPIREON"]).ToShortDateString();
                        }
                        else
                        {
                            ExpireOn = "";
                        }
                        Schedule = Convert.ToString(dsEform.Tables[0].Rows[0]["SCHEDULE"]);
                        // Category
                        if(GeneralTabCategory != ""){
                            ListItem li = OptionsGeneralTabContentCategoryID.Items.FindByText(GeneralTabCategory);
                            if (li != null)
                            {
                                li.Selected = true;
                                selectedCategory = li.Text;
                                selectedCategoryID = li.Value;
                            }
                        }

                        // Security Tab
                        VisibilityList = Convert.ToString(dsEform.Tables[4].Rows[0]["VISIBILITYLIST"]);
                        // updateSecurityTabData saves lists with a trailing comma, so "U1,G2,"
                        // splits into "U1", "G2" and "", and the empty last entry is skipped.
                        // Entries not found in the list are ignored.
                        if (VisibilityList != "")
                        {
                            string[] teams = VisibilityList.Split(new string[] { "," }, StringSplitOptions.None);
                            for (int i = 0; i <= teams.Length - 1; i++)
                            {
                                if (teams[i] != "")
                                {
                                    ListItem li = idELSecDrp_Visible.Items.FindByValue(teams[i].ToString());
                                    if (li != null)
                                    {
                                        li.Selected = true;
                                    }
                                }
                            }
                        }
                        // The manager and editor lists use the same comma format and selection
                        // rule as the visibility list above.
                        ManagerList = Convert.ToString(dsEform.Tables[4].Rows[0]["MANAGERLIST"]);
                        if (ManagerList != "")
                        {
                            string[] teams = ManagerList.Split(new string[] { "," }, StringSplitOptions.None);
                            for (int i = 0; i <= teams.Length - 1; i++)
                            {
                                if (teams[i] != "")
                                {
                                    ListItem li = idELSecDrp_Mgr.Items.FindByValue(teams[i].ToString());
                                    if (li != null)
                                    {
                                        li.Selected = true;
                                    }
                                }
                            }
                        }
                        EditorList = Convert.ToString(dsEform.Tables[4].Rows[0]["EDITORLIST"]);
                        if (EditorList != "")
                        {
                            string[] teams = EditorList.Split(new string[] { "," }, StringSplitOptions.None);
                            for (int i = 0; i <= teams.Length - 1; i++)
                            {
                                if (teams[i] != "")
                                {
                                    ListItem li = idELSecDrp_Edt.Items.FindByValue(teams[i].ToString());
                                    if (li != null)
                                    {
                                        li.Selected = true;
                                    }
                                }
                            }
                        }

                        // Email Notification Tab
                        if (dsEform.Tables[2].Rows.Count > 0)
                        {
                            // The notification and submit-behaviour settings are read only when
                            // table 2 has a row. A DBNull flag shows as "" here, so the conversion
                            // is skipped and the bool stays false.
                            if (dsEform.Tables[2].Rows[0]["DVNOTIFICATION"].ToString() != "")
                            {
                                DVNotification = Convert.ToBoolean(dsEform.Tables[2].Rows[0]["DVNOTIFICATION"]);
                            }
                            ToField = Convert.ToString(dsEform.Tables[2].Rows[0]["TOFIELD"]);
                            BCCField = Convert.ToString(dsEform.Tables[2].Rows[0]["BCCFIELD"]);
                            Subject = Convert.ToString(dsEform.Tables[2].Rows[0]["SUBJECT"]);
                            EmailBody = Convert.ToString(dsEform.Tables[2].Rows[0]["BODY"]);
                            // DBNull.ToString() is "", so an empty INCLUDEATTACHMENT falls back to
                            // false instead of reaching Convert.ToBoolean as DBNull; the same
                            // pattern is used for the other nullable bit columns.
                            IncludeDoc = Convert.ToBoolean(dsEform.Tables[2].Rows[0]["INCLUDEATTACHMENT"].ToString() != "" ? dsEform.Tables[2].Rows[0]["INCLUDEATTACHMENT"] : false);
                            IncludeEmSubData = Convert.ToBoolean(dsEform.Tables[2].Rows[0]["INCLUDEFORMDATAINMAIL"].ToString() != "" ? dsEform.Tables[2].Rows[0]["INCLUDEFORMDATAINMAIL"] : false);
                            if (dsEform.Tables[2].Rows[0]["MAILNOTIFICATION"].ToString() != "")
                            {
                                EmailNotification = Convert.ToBoolean(dsEform.Tables[2].Rows[0]["MAILNOTIFICATION"]);
                            }
                            // Bingind DV Users
                            DVUsers = Convert.ToString(dsEform.Tables[2].Rows[0]["DVUSERS"]);
                            if (DVUsers != "")
                            {
                                string[] teams = DVUsers.Split(new string[] { "," }, StringSplitOptions.None);
                                for (int i = 0; i <= teams.Length - 1; i++)
                                {
                                    if (teams[i] != "")
                                    {
                                        ListItem li = idElEmDrp_User.Items.FindByValue(teams[i].ToString());
                                        if (li != null)
                                        {
                                            li.Selected = true;
                                        }
                                    }
                                }
                            }
                            if (dsEform.Tables[2].Rows[0]["INCLUDEFORMDATA"].ToString() != "")
                            {
                                IncludeFormData = Convert.ToBoolean(dsEform.Tables[2].Rows[0]["INCLUDEFORMDATA"]);
                            }

                            // Submit Behaviour Tab
                            SubmitIsConfirm = Convert.ToString(dsEform.Tables[1].Rows[0]["ISCONF_MSGORURL"]);
                            // ISCONF_MSGORURL is kept as text; updateSubmitTabData writes 0 when
                            // the first posted submit value is "true" and 1 otherwise.
                            SubmitConfText = Convert.ToString(dsEform.Tables[1].Rows[0]["CONF_TEXT"]);
                            // The confirmation text is HTML-encoded before it is put in the public
                            // field, so markup stored in it becomes entity-encoded text.
                            SubmitConfText = HttpUtility.HtmlEncode(SubmitConfText);
                            if (dsEform.Tables[1].Rows[0]["REVIEWCONF"].ToString() != "")
                            {
                                SubmitReviewConf = Convert.ToBoolean(dsEform.Tables[1].Rows[0]["REVIEWCONF"]);
                            }
                        }

                        // Document Creation Tab
                        IsCreateDoc = Convert.ToBoolean(dsEform.Tables[3].Rows[0]["ISCREATEDOC"].ToString() != "" ? dsEform.Tables[3].Rows[0]["ISCREATEDOC"] : false);
                        // A DBNull CUSTUMPDF is read as 0.
                        CustomPDF = Convert.ToInt32(dsEform.Tables[3].Rows[0]["CUSTUMPDF"] != DBNull.Value ? dsEform.Tables[3].Rows[0]["CUSTUMPDF"] : 0);
                        // Convert.ToString of a byte array gives its type name and of DBNull gives
                        // "", so this length check only tests whether a template blob is stored;
                        // the text itself is never used.
                        FileContent = Convert.ToString(dsEform.Tables[3].Rows[0]["FILECONTENT"]);
                        if (FileContent.Length > 0)
                        {
                            // binding the file in Document editro (Word Doc Support)
                            string UploadDirectory = HttpContext.Current.Session.SessionID.ToString() + @"/";
                            var UploadDirectoryPath = HttpContext.Current.Server.MapPath(@"../Upload/" + UploadDirectory);
                            if (!Directory.Exists(UploadDirectoryPath))
                            {
                                Directory.CreateDirectory(UploadDirectoryPath);
                            }
                            string fileExtension = dsEform.Tables[3].Rows[0]["FILEEXTENSION"].ToString();
                            // The working file is named after the form id with the stored
                            // extension: id "E12" with "docx" becomes "E12.docx", since
                            // ChangeExtension adds the dot when it is missing.
                            // UploadControl_FileUploadComplete writes new uploads to the same
                            // name.
                            string mappedPath = System.IO.Path.ChangeExtension(ViewState["EformID"].ToString(), fileExtension);
                            string resultFilePath = UploadDirectoryPath + mappedPath;
                            // This session entry is how the UPLOADFILE postback, btnUpload_Click
                            // and updateDocumentCreation find the working copy later.
                            Session["FILE_" + ViewState["EformID"]?.ToString()] = resultFilePath;
                            // The stored extension has no leading dot, since
                            // updateDocumentCreation trims it, and is compared upper-cased with
                            // the fixed culture; any other extension loads no editor and leaves
                            // ControlType empty.
                            if (fileExtension.ToString().ToUpper(cl).ToString() == "DOCX" || fileExtension.ToString().ToUpper(cl).ToString() == "DOC")
                            {
                                DevExpress.XtraRichEdit.RichEditDocumentServer richEditServer = new DevExpress.XtraRichEdit.RichEditDocumentServer();

                                // The blob is loaded and saved back to disk in the same format
                                // because the editor controls are opened from a file path, not
                                // from a stream.
                                MemoryStream ms = new MemoryStream((byte[])dsEform.Tables[3].Rows[0]["FILECONTENT"]);
                                if (fileExtension.ToString().ToUpper(cl) == "DOCX")
                                {
                                    richEditServer.LoadDocument(ms, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                    richEditServer.SaveDocument(resultFilePath, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                   
                                }
                                else if(fileExtension.ToString().ToUpper(cl) == "DOC")
                                {
                                    richEditServer.LoadDocument(ms, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                    richEditServer.SaveDocument(resultFilePath, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                
                                }

                                // Only one editor is visible at a time, and ControlType records
                                // which one holds the template.
                                DemoRichEdit.Visible = true;
                                Spreadsheet.Visible = false;
                                DemoRichEdit.Open(resultFilePath);
                                ControlType = "WORD";
                            }
                            else if (fileExtension.ToString().ToUpper(cl) == "XLSX" || fileExtension.ToString().ToUpper(cl) == "XLS")
                            {
                                DevExpress.Spreadsheet.Workbook wb = new DevExpress.Spreadsheet.Workbook();
                                MemoryStream ms = new MemoryStream((byte[])dsEform.Tables[3].Rows[0]["FILECONTENT"]);
                                if (fileExtension.ToString().ToUpper(cl) == "XLSX")
                                {
                                    wb.LoadDocument(ms, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                    wb.SaveDocument(resultFilePath, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                }
                                else if (fileExtension.ToString().ToUpper(cl) == "XLS")
                                {
                                    wb.LoadDocument(ms, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                    wb.SaveDocument(resultFilePath, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                }
                                DemoRichEdit.Visible = false;
                                Spreadsheet.Visible = true;
                                Spreadsheet.Open(resultFilePath);
                                ControlType = "EXCEL";
                            }
                            idDocTemFUp.Update();
                        }

                        SaveLocation = Convert.ToString(dsEform.Tables[3].Rows[0]["SAVELOCATION"]);
                        if (SaveLocation != "")
                        {
                            // SAVELOCATION is "<folder id>♠<dynamic path>", the format
                            // updateDocumentCreation writes. The folder id, with quotes doubled,
                            // is passed to the NAMEPATH database function for a display path, and
                            // both values go to ViewState for later postbacks.
                            string[] saveLocation = SaveLocation.Split(new string[] { "♠" }, StringSplitOptions.None);
                            fileIDPath = saveLocation[0].ToString();
                            FolderPath = clsDocAdminDashB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" + fileIDPath.Replace("'", "''") + "','X')", false).ToString();
                            ViewState["fileIDPath"] = fileIDPath;  
                            ViewState["FolderPath"] = FolderPath;  
                            DynamicPath = saveLocation[1].ToString();
                        }
                        SaveFileName = Convert.ToString(dsEform.Tables[3].Rows[0]["SAVEFILENAME"]);
                        ConvertToPDF = Convert.ToString(dsEform.Tables[3].Rows[0]["CONVERTTOPDF"]);
                        AppendFiles = Convert.ToString(dsEform.Tables[3].Rows[0]["APPENDFILES"]);
                            
                        SubmitIsAssignWF = Convert.ToString(dsEform.Tables[3].Rows[0]["ISASSIGNWF"]);
                        SubmitAssignWF = Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDWFID"]);
                        // Works only because FillWorkFlowItems has already bound the workflow list
                        // earlier in this request.
                        idSubDrp_Wflow.Value = Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDWFID"]);
                        if (dsEform.Tables[3].Rows[0]["ISDOCSTATUS"].ToString() != "")
                        {
                            SubmitIsDocStatus = Convert.ToBoolean(dsEform.Tables[3].Rows[0]["ISDOCSTATUS"]);
                        }
                        idSubDrp_DocStat.Value = Convert.ToString(dsEform.Tables[3].Rows[0]["DOCFLAGID"]);
                        // The same empty-to-false pattern applies to the profile flag; a non-blank
                        // stored profile id then selects its item in the profile list.
                        IsAssignProfile = Convert.ToBoolean(dsEform.Tables[3].Rows[0]["ISASSIGNPROFILE"].ToString() != "" ? dsEform.Tables[3].Rows[0]["ISASSIGNPROFILE"] : false);
                        if (Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]).Trim() != "")
                        {
                            ListItem li = idELDocTemDrp_DocPf.Items.FindByValue(Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]));
                            if (li != null)
                            {
                                li.Selected = true;
                            }
                            // ASSIGNEDPROIDS is comma-separated and ASSIGNPROVALUES is
                            // ♠-separated, and entries pair by position: for ids "P1,P2" and
                            // values "{CUSTOMID}♠{Name - idFormField_3}", P1 maps to CUSTOMID.
                            // BindProperty renders the mapping with those saved choices selected.
                            if (Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDPROIDS"]) != "")
                            {
                                string[] proid = dsEform.Tables[3].Rows[0]["ASSIGNEDPROIDS"].ToString().Split(',');
                                string[] propvalue = dsEform.Tables[3].Rows[0]["ASSIGNPROVALUES"].ToString().Split('♠');
                                idDocTem_BindProperty.InnerHtml = BindProperty(Convert.ToString(dsEform.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]), proid, propvalue);
                            }
                        }
                        IsAssignProToFLD = Convert.ToBoolean(dsEform.Tables[3].Rows[0]["ISASSIGNPROTOFLD"].ToString() != "" ? dsEform.Tables[3].Rows[0]["ISASSIGNPROTOFLD"] : false);
                    }

                    // The two rules tables are copied because a DataTable that already belongs to
                    // one DataSet cannot be added to another.
                    var rulesData = new DataSet();
                    rulesData.Tables.Add(dsEform.Tables[7].Copy());
                    rulesData.Tables.Add(dsEform.Tables[8].Copy());
                    // Row 0 of the second rules table holds the rule markup in HTML-encoded form;
                    // it is decoded before being shown in idRulesDIV.
                    if (rulesData.Tables[1].Rows[0]["RULEDATA"].ToString() != "")
                    {
                        RulesHTML = Server.HtmlDecode(rulesData.Tables[1].Rows[0]["RULEDATA"].ToString());
                        idRulesDIV.InnerHtml = RulesHTML;
                    }
                    
                    // The first rules table is kept in session for the GetRuleData page method.
                    Session["dtRulesData_" + ViewState["EformID"]?.ToString()] = rulesData.Tables[0];
                }
                else
                {
                    // Each branch tests for its tag, removes it with Replace and splits the rest
                    // on ♠ keeping empty parts, so "SECURITYTABDATA♠♠" alone yields one empty
                    // entry. Tags are compared case-sensitively, which keeps
                    // "DocumentCreationData♠♠" and "DOCUMENTCREATION♠♠" apart; FIELDSRULE is the
                    // only tag tested with StartsWith.
                    if (Convert.ToString(Request[postEventArgumentID]).Contains("GENERALTABDATA♠♠"))
                    {

                        generalData = Request[postEventArgumentID].Replace("GENERALTABDATA♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        updateGeneralTabData();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("SECURITYTABDATA♠♠"))
                    {
                        securityData = Request[postEventArgumentID].Replace("SECURITYTABDATA♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        updateSecurityTabData();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("SHARETABDATA♠♠"))
                    {
                        shareData = Request[postEventArgumentID].Replace("SHARETABDATA♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        updateShareTabData();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("NOTIFICATIONTABDATA♠♠"))
                    {
                        notificationData = Request[postEventArgumentID].Replace("NOTIFICATIONTABDATA♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);

                        // When DV notification is switched on (position 5 is "true"), at least one
                        // user or group must be selected in idElEmDrp_User; otherwise validation
                        // message A21 is shown and nothing is saved.
                        string GroupIDs = "";
                        for (int i = 0; i < idElEmDrp_User.Items.Count; i++)
                        {
                            if (idElEmDrp_User.Items[i].Selected)
                            {
                                GroupIDs = GroupIDs + idElEmDrp_User.Items[i].Value + ",";
                            }
                        }
                        if (GroupIDs == "" && notificationData[5] == "true")
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A21 + "')", true);
                        }
                        else
                        {
                            updateNotificationTabData();
                        }
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("SUBMITABDATA♠♠"))
                    {
                        // The tag is spelled "SUBMITABDATA", and the client has to send exactly
                        // that spelling.
                        submitData = Request[postEventArgumentID].Replace("SUBMITABDATA♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        updateSubmitTabData();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DocumentCreationData♠♠"))
                    {
                        documentCreation = Request[postEventArgumentID].Replace("DocumentCreationData♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        updateDocumentCreation();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DOCUMENTCREATION♠♠"))
                    {
                        // Setting the values based on stored information
                        ArrayList key = new ArrayList();
                        // This postback reloads only the document-creation settings, fetching the
                        // whole WEBEFORM_GETEFORMDATA set again; the steps below repeat the
                        // first-load ones, so a change to either copy has to be made in both.
                        ArrayList val = new ArrayList();
                        ArrayList vtype = new ArrayList();
                        ArrayList valsize = new ArrayList();
                        ArrayList param = new ArrayList();
                        ArrayList retval = new ArrayList();

                        key.Add("EFORMID");
                        val.Add(ViewState["EformID"].ToString());
                        vtype.Add(1);
                        param.Add(SqlDbType.VarChar);
                        valsize.Add(10);

                        DataSet dsOpt = new DataSet();
                        DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);
                        clsDocAdminDashB.storeProcedureDataset("WEBEFORM_GETEFORMDATA", ref dsOpt, key, val, "Test", vtype);

                        if (dsOpt.Tables[0].Rows.Count > 0)
                        {
                            // Document Creation Tab
                            IsCreateDoc = Convert.ToBoolean(dsOpt.Tables[3].Rows[0]["ISCREATEDOC"].ToString() != "" ? dsOpt.Tables[3].Rows[0]["ISCREATEDOC"] : false);
                            CustomPDF = Convert.ToInt16(dsOpt.Tables[3].Rows[0]["CUSTUMPDF"] != DBNull.Value ? dsOpt.Tables[3].Rows[0]["CUSTUMPDF"] : 0);
                            FileContent = Convert.ToString(dsOpt.Tables[3].Rows[0]["FILECONTENT"]);
                            if (FileContent.Length > 0)
                            {
                                // binding the file in Document editro (Word Doc Support)
                                string UploadDirectory = HttpContext.Current.Session.SessionID.ToString() + @"/";
                                var UploadDirectoryPath = HttpContext.Current.Server.MapPath(@"../Upload/" + UploadDirectory);
                                if (!Directory.Exists(UploadDirectoryPath))
                                {
                                    Directory.CreateDirectory(UploadDirectoryPath);
                                }
                                string fileExtension = dsOpt.Tables[3].Rows[0]["FILEEXTENSION"].ToString();
                                string mappedPath = System.IO.Path.ChangeExtension(ViewState["EformID"].ToString(), fileExtension);
                                string resultFilePath = UploadDirectoryPath + mappedPath;
                                Session["FILE_" + ViewState["EformID"]?.ToString()] = resultFilePath;
                                if (fileExtension.ToString().ToUpper(cl).ToString() == "DOCX" || fileExtension.ToString().ToUpper(cl).ToString() == "DOC")
                                {
                                    RichEditDocumentServer richEditServer = new RichEditDocumentServer();
                                    MemoryStream ms = new MemoryStream((byte[])dsOpt.Tables[3].Rows[0]["FILECONTENT"]);
                                    if (fileExtension.ToString().ToUpper(cl) == "DOCX")
                                    {
                                        richEditServer.LoadDocument(ms, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                        richEditServer.SaveDocument(resultFilePath, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                    }
                                    else if(fileExtension.ToString().ToUpper(cl) == "DOC")
                                    {
                                        richEditServer.LoadDocument(ms, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                        richEditServer.SaveDocument(resultFilePath, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                    }
                                    DemoRichEdit.Visible = true;
                                    Spreadsheet.Visible = false;
                                    DemoRichEdit.Open(resultFilePath);
                                    ControlType = "WORD";
                                }
                                else if (fileExtension.ToString().ToUpper(cl) == "XLSX" || fileExtension.ToString().ToUpper(cl) == "XLS")
                                {
                                    DevExpress.Spreadsheet.Workbook wb = new DevExpress.Spreadsheet.Workbook();
                                    MemoryStream ms = new MemoryStream((byte[])dsOpt.Tables[3].Rows[0]["FILECONTENT"]);
                                    if (fileExtension.ToString().ToUpper(cl) == "XLSX")
                                    {
                                        wb.LoadDocument(ms, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                        wb.SaveDocument(resultFilePath, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                    }
                                    else if (fileExtension.ToString().ToUpper(cl) == "XLS")
                                    {
                                        wb.LoadDocument(ms, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                        wb.SaveDocument(resultFilePath, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                    }
                                    DemoRichEdit.Visible = false;
                                    Spreadsheet.Visible = true;
                                    Spreadsheet.Open(resultFilePath);
                                    ControlType = "EXCEL";
                                }
                                idDocTemFUp.Update();
                            }

                            SaveLocation = Convert.ToString(dsOpt.Tables[3].Rows[0]["SAVELOCATION"]);
                            if (SaveLocation != "")
                            {
                                string[] saveLocation = SaveLocation.Split(new string[] { "♠" }, StringSplitOptions.None);
                                fileIDPath = saveLocation[0].ToString();
                                FolderPath = clsDocAdminDashB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" + fileIDPath.Replace("'", "''") + "','X')", false).ToString();
                                ViewState["fileIDPath"] = fileIDPath;
                                ViewState["FolderPath"] = FolderPath;
                                DynamicPath = saveLocation[1].ToString();
                            }
                            SaveFileName = Convert.ToString(dsOpt.Tables[3].Rows[0]["SAVEFILENAME"]);
                            ConvertToPDF = Convert.ToString(dsOpt.Tables[3].Rows[0]["CONVERTTOPDF"]);
                            AppendFiles = Convert.ToString(dsOpt.Tables[3].Rows[0]["APPENDFILES"]);
                                
                            SubmitIsAssignWF = Convert.ToString(dsOpt.Tables[3].Rows[0]["ISASSIGNWF"]);
                            SubmitAssignWF = Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDWFID"]);
                            idSubDrp_Wflow.Value = Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDWFID"]);
                            if (dsOpt.Tables[3].Rows[0]["ISDOCSTATUS"].ToString() != "")
                            {
                                SubmitIsDocStatus = Convert.ToBoolean(dsOpt.Tables[3].Rows[0]["ISDOCSTATUS"]);
                            }
                            idSubDrp_DocStat.Value = Convert.ToString(dsOpt.Tables[3].Rows[0]["DOCFLAGID"]);
                            IsAssignProfile = Convert.ToBoolean(dsOpt.Tables[3].Rows[0]["ISASSIGNPROFILE"].ToString() != "" ? dsOpt.Tables[3].Rows[0]["ISASSIGNPROFILE"] : false);
                            if (Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]).Trim() != "")
                            {
                                ListItem li = idELDocTemDrp_DocPf.Items.FindByValue(Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]));
                                if (li != null)
                                {
                                    li.Selected = true;
                                }
                                if (Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDPROIDS"]) != "")
                                {
                                    string[] proid = dsOpt.Tables[3].Rows[0]["ASSIGNEDPROIDS"].ToString().Split(',');
                                    string[] propValues = dsOpt.Tables[3].Rows[0]["ASSIGNPROVALUES"].ToString().Split('♠');
                                    idDocTem_BindProperty.InnerHtml = BindProperty(Convert.ToString(dsOpt.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]), proid, propValues);
                                }
                            }
                        }
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("UPLOADFILE♠♠"))
                    {
                        // Reads the working-copy path stored in session; an extension ending in
                        // DOC or DOCX selects the rich editor, XLS or XLSX the spreadsheet. With
                        // no path in session for this form the ToString call throws and the outer
                        // catch reports it.
                        string fn = Session["FILE_" + ViewState["EformID"]?.ToString()].ToString();
                        if (fn.ToUpper(cl).EndsWith("DOCX") || fn.ToUpper(cl).EndsWith("DOC"))
                        {
                            DemoRichEdit.Visible = true;
                            Spreadsheet.Visible = false;
                            // The path is the document id the editor was opened with, so closing
                            // it first drops the copy the document manager holds and makes Open
                            // read the newly uploaded file from disk.
                            DocumentManager.CloseDocument(fn.ToString());
                            DemoRichEdit.Open(fn.ToString());
                        }
                        else if (fn.ToString().ToUpper(cl).EndsWith("XLSX") || fn.ToString().ToUpper(cl).EndsWith("XLS"))
                        {
                            Spreadsheet.Visible = true;
                            DemoRichEdit.Visible = false;
                            DocumentManager.CloseDocument(fn.ToString());
                            Spreadsheet.Open(fn.ToString());
                        }
                        idDocTemFUp.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("OpenVault"))
                    {
                        // Only the two instance fields are cleared; the ViewState copies set on
                        // first load stay as they are.
                        fileNamePath = "";
                        fileIDPath = "";
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("CATEGORY♠♠"))
                    {
                        // The payload is "<name>♠<mode>". Mode 0 adds a new category by passing 0
                        // as MODE to WEBEFORM_SAVECATEGORY; any other number renames the category
                        // currently selected in the list. A non-numeric mode throws and is
                        // reported by the outer catch.
                        string[] obj = Request[postEventArgumentID].Replace("CATEGORY♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        if (Convert.ToInt16(obj[1]) == 0)
                        {
                            // Add/Edit category
                            UpdateCategory(obj[0].ToString(), obj[1].ToString(), 0);
                        }
                        else
                        {
                            UpdateCategory(obj[0].ToString(), OptionsGeneralTabContentCategoryID.Value, 0);
                        }
                        // The list is rebound and the saved name is looked up by text, which
                        // relies on the save having produced an item with exactly that name; if
                        // none is found, li is null and the outer catch reports the failure.
                        BindCategory();
                        ListItem li = OptionsGeneralTabContentCategoryID.Items.FindByText(obj[0].ToString());
                        li.Selected = true;
                        selectedCategory = li.Text;
                        selectedCategoryID = li.Value;
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DELETECAT♠♠"))
                    {
                        // Deletion passes DELETEMODE 1 with the currently selected category id as
                        // well as the name. setCategory runs on the client, and the selection
                        // fields are cleared because the deleted item is gone after rebinding.
                        string[] obj = Request[postEventArgumentID].Replace("DELETECAT♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        UpdateCategory(obj[0].ToString(), OptionsGeneralTabContentCategoryID.Value, 1);
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "setCategory()", true);
                        BindCategory();
                        selectedCategory = "";
                        selectedCategoryID = "";
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("BINDPROPERTY♠♠"))
                    {
                        // A change of profile renders its property mapping without saved choices,
                        // then reloads the workflows that GetAvailableWorkflow returns for that
                        // profile and the current user. The static connection string is set before
                        // the Workflow object is used.
                        idDocTem_BindProperty.InnerHtml = BindProperty(idELDocTemDrp_DocPf.Value);

                        // As part of New eFormDesigner implementation (Submit Behavior -> Assign workflow), 
                        JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                        DataTable dt = new Workflow().GetAvailableWorkflow(idELDocTemDrp_DocPf.Value, clsAppSetting.ApplicationSetting.UserID);
                        // A blank row is inserted first, with empty strings in its first two
                        // columns, so the list starts with an empty entry and Value "" leaves no
                        // workflow chosen.
                        DataRow dr = dt.NewRow();
                        dr[0] = "";
                        dr[1] = "";
                        dt.Rows.InsertAt(dr,0);
                        idSubDrp_Wflow.Items.Clear();
                        idSubDrp_Wflow.DataSource = dt;
                        idSubDrp_Wflow.DataTextField = "WFNAME";
                        idSubDrp_Wflow.DataValueField = "WFID";
                        idSubDrp_Wflow.DataBind();
                        idSubDrp_Wflow.Value = "";
                    }

                    else if (Convert.ToString(Request[postEventArgumentID]).StartsWith("FIELDSRULE♠♠"))
                    {
                        // Payload positions: 0 rule names and 7, 8 and 10 are split on ♥; 1 to 6
                        // and 11 to 14 on "♥♦"; 9 is one RuleData string shared by all rules. The
                        // number of names sets the rule count, and every other list needs at least
                        // that many entries.
                        string[] obj = Request[postEventArgumentID].Replace("FIELDSRULE♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        // Split always returns at least one element, so an empty name list still
                        // counts as one rule.
                        int countOfRules = obj[0].Split(new char[] { '♥' }).Length;
                        RuleData = obj[9].ToString();
                        if (countOfRules > 0)
                        {
                            tempRuleID = 0;
                            for (int i = 0; i < countOfRules; i++)
                            {                               
                                ruleName = obj[0].Split(new char[] { '♥' })[i];
                                ControlField = obj[1].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                ControlFieldIDs = obj[2].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                ConditionFieldIDs = obj[3].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                ConditionValues = obj[4].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                CompareFieldIDs = obj[5].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                CompareValues = obj[6].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                Action = obj[7].Split(new char[] { '♥' })[i];
                                SetValueIDs = obj[11].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                SetValueControls = obj[12].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                SetValueTo = obj[13].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                SetValue = obj[14].Split(new[] { "♥♦" }, StringSplitOptions.None)[i];
                                if (obj[8].ToString() != "")
                                {
                                    // ActionFields is taken only when position 8 is non-empty;
                                    // otherwise it keeps the value from the previous rule. At most
                                    // one comma is trimmed, a leading one first: ",a,b" and "a,b,"
                                    // both give "a,b", but ",a," gives "a,".
                                    ActionFields = obj[8].Split(new char[] { '♥' })[i];
                                    if (ActionFields.StartsWith(","))
                                    {
                                        ActionFields = ActionFields.Remove(ActionFields.IndexOf(","), 1);
                                    }
                                    else if (ActionFields.EndsWith(","))
                                    {
                                        ActionFields = ActionFields.Remove(ActionFields.LastIndexOf(","), 1);
                                    }
                                }
                                conditionTobeChecked = obj[10].Split(new char[] { '♥' })[i];

                                EvlaVia.clseForms clseForms = new EvlaVia.clseForms();
                                // Each rule is saved by its own SaveRules call, in the order the
                                // names were posted, with the shared RuleData and the current
                                // tempRuleID.
                                clseForms.SaveRules(1, ViewState["EformID"].ToString(), ruleName, ControlField, ControlFieldIDs, ConditionFieldIDs,ConditionValues,
                                    CompareFieldIDs, CompareValues, Action, ActionFields, RuleData, tempRuleID, conditionTobeChecked, 1,
                                    SetValueIDs, SetValueControls, SetValueTo, SetValue);
                                tempRuleID = 1;
                            }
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
        /// Renders one mapping row per profile property, skipping EXTERNAL ones and ordered by the
        /// profile's SEQUENCE; each row is a select whose options name form fields that can feed
        /// the property. Used when a profile is chosen and nothing is saved yet; any exception
        /// yields an empty string.
        /// </summary>
        private String BindProperty(String profileId)
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDoc = new DBOperation.clsSQLDBOperation(ConString);
                DataTable dt = clsDoc.cmdDataTable("SELECT P.PROPERTYID ,PROPERTYNAME,DATATYPE,DEFAULTVALUE FROM PROPERTIES P INNER JOIN PROFILEPROPERTIES PP ON PP.PROPERTYID = P.PROPERTYID WHERE PP.PROFILEID = '" + (profileId ?? "").Replace("'", "''") + "' AND P.DATATYPE <> 'EXTERNAL' ORDER BY PP.SEQUENCE");

                // The session table is copied so that the removed rows and added pseudo rows do
                // not change the table other code reads from session. Select returns an array, so
                // rows can be removed while looping over it.
                DataTable dtc = ((DataTable)Session["dtControls_" + ViewState["EformID"]?.ToString()]).Copy();
                foreach (DataRow dr in dtc.Select("CONTROL='Signature' OR CONTROL='FormulaTable' OR CONTROL='File' OR CONTROL='Panel'"))
                {
                    dtc.Rows.Remove(dr);
                }

                // Two pseudo rows, "Submission ID" and "Custom ID", are put at the top; only
                // Header is set, so their other columns read as empty strings.
                DataRow dr1 = dtc.NewRow();
                dr1["Header"] = "Submission ID";
                dtc.Rows.InsertAt(dr1, 0);
                dr1 = dtc.NewRow();
                dr1["Header"] = "Custom ID";
                dtc.Rows.InsertAt(dr1, 1);
                dtc.AcceptChanges();
                StringBuilder returnData = new StringBuilder();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    returnData.Append("<div class=\"clsDocTemCont-sub-Row\">");
                    returnData.Append("<div class=\"clsDocTemCont-Left\">");
                    returnData.Append("<label class=\"clsOptLabel pull-left padding-5\">" + dt.Rows[i]["PROPERTYNAME"]?.ToString() + ":</label>");
                    returnData.Append("</div>");
                    returnData.Append("<div class=\"clsDocTemCont-Mid \">");
                    returnData.Append("<label class=\"select pull-left clsFrmFld-Large\" style=\"max-width: 250px;\">");


                    // A control whose NAME equals the property id is a field already bound to that
                    // property; its select is rendered disabled, and apart from each type's fixed
                    // entries the only field option added is that bound ProfileIndex control.
                    DataRow[] drExists = dtc.Select("NAME='" + dt.Rows[i]["PROPERTYID"].ToString() + "'");
                    if (drExists.Length != 0)
                    {
                        returnData.Append("<select disabled style=\"background-color: #eee\" class=\"\" id=\"idELDRP_Property" + i + "\" runat=\"server\" onchange=\"SaveProperty('" + dt.Rows[i]["PROPERTYID"]?.ToString() + "',this," + dt.Rows.Count + ")\">");
                    }
                    else
                    {
                        returnData.Append("<select class=\"\" id=\"idELDRP_Property" + i + "\" runat=\"server\" onchange=\"SaveProperty('" + dt.Rows[i]["PROPERTYID"]?.ToString() + "',this," + dt.Rows.Count + ")\">");
                    }

                    // Option values carry the kind of choice: a value ending in ♦ is the
                    // property's default value, one ending in ♣ a fixed static value, and a bare
                    // property id a form field or built-in source.
                    returnData.Append("<option value=\"\"> </option>");
                    // DATE properties offer the default, "Submission Date" and every Date control
                    // of the form, labelled "Header - ID".
                    if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "DATE")
                    {
                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">Submission Date</option>");
                        for (int j = 0; j < dtc.Rows.Count; j++)
                        {
                            if (drExists.Length != 0)
                            {
                                if (dtc.Rows[j]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[j]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                }

                            }
                            else if (dtc.Rows[j]["CONTROL"].ToString().ToUpper(cl) == "DATE")
                            {
                                if (dtc.Rows[j]["Header"].ToString().Replace(" ", "").ToUpper() == "SUBMISSIONDATE")
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"].ToString() + "</option>");
                                }
                                else
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                }
                            }
                        }
                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                    {
                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                        for (int j = 0; j < dtc.Rows.Count; j++)
                        {
                            if (drExists.Length != 0)
                            {
                                if (dtc.Rows[j]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[j]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                }

                            }
                            else if (dtc.Rows[j]["CONTROL"].ToString().ToUpper(cl) == "NUMBER" || dtc.Rows[j]["CONTROL"].ToString().ToUpper(cl) == "CURRENCY" || dtc.Rows[j]["CONTROL"].ToString().ToUpper(cl).Contains("FORMULATABLE."))
                            {
                                returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                            }
                        }
                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "STATIC")
                    {
                        DataTable dtStatic = clsDoc.cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID = '" + dt.Rows[i]["PROPERTYID"].ToString().Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                        if (drExists.Length != 0)
                        {
                            for (int j = 0; j < dtc.Rows.Count; j++)
                            {
                                if (dtc.Rows[j]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[j]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                }
                            }
                        }
                        else
                        {
                            for (int j = 0; j < dtStatic.Rows.Count; j++)
                            {
                                if (dtStatic.Rows[j]["PROPERTYVALUE"].ToString() == dt.Rows[i]["DEFAULTVALUE"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                                }
                                else
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♣\">" + dtStatic.Rows[j]["PROPERTYVALUE"]?.ToString() + "</option>");
                                }
                            }
                        }

                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
                    {
                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                        for (int j = 0; j < dtc.Rows.Count; j++)
                        {
                            if (dtc.Rows[j]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[j]["Name"].ToString())
                            {
                                returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                            }
                        }
                    }
                    else
                    {
                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                        if (drExists.Length != 0)
                        {
                            for (int j = 0; j < dtc.Rows.Count; j++)
                            {
                                if (dtc.Rows[j]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[j]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                }
                            }
                        }
                        else
                        {
                            for (int j = 0; j < dtc.Rows.Count; j++)
                            {
                                if (dtc.Rows[j]["Header"].ToString().Replace(" ", "").ToUpper() == "SUBMISSIONID" || dtc.Rows[j]["Header"].ToString().Replace(" ", "").ToUpper() == "CUSTOMID")
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"].ToString() + "</option>");
                                }
                                else
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"]?.ToString() + " - " + dtc.Rows[j]["ID"]?.ToString() + "</option>");
                                    // A last-name part also yields a whole-name option.
                                    // "idFullName_Lname" is 16 characters, so "idFullName_Lname3"
                                    // becomes "idFormField_3", and a header "Applicant.Last"
                                    // becomes "Applicant.Full".
                                    if (dtc.Rows[j]["ID"].ToString().StartsWith("idFullName_Lname"))
                                    {
                                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[j]["Header"].ToString().Split('.')[0] + ".Full - idFormField_" + dtc.Rows[j]["ID"].ToString().Substring(16, dtc.Rows[j]["ID"].ToString().Length - 16) + "</option>");
                                    }
                                }
                            }
                        }
                    }

                    returnData.Append("</select>");
                    returnData.Append("<i></i>");
                    returnData.Append("</label>");
                    returnData.Append("</div>");
                    returnData.Append("</div>");
                }
                return returnData.ToString();
            }
            catch (Exception )
            {
                return "";
            }
        }

        /// <summary>
        /// Edit-mode form of BindProperty: same rows and option markers, but options whose label
        /// matches a saved mapping are marked selected through setSelectedTagInEditCase with the
        /// saved ids and values. Page_Load calls it when a profile and saved ids exist; any
        /// exception returns an empty string.
        /// </summary>
        private String BindProperty(String profileId, string[] pIDs, string[] pValues)
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDoc = new DBOperation.clsSQLDBOperation(ConString);
                DataTable dt = clsDoc.cmdDataTable("SELECT P.PROPERTYID ,PROPERTYNAME,DATATYPE,DEFAULTVALUE FROM PROPERTIES P INNER JOIN PROFILEPROPERTIES PP ON PP.PROPERTYID = P.PROPERTYID WHERE PP.PROFILEID = '" + (profileId ?? "").Replace("'", "''") + "' AND P.DATATYPE <> 'EXTERNAL' ORDER BY PP.SEQUENCE");
                DataTable dtc = new DataTable();
                dtc.Clear();
                dtc = ((DataTable)Session["dtControls_" + ViewState["EformID"]?.ToString()]).Copy();

                // Three pseudo rows go first: Submission ID, Custom ID and Submission Date, the
                // last with Control "Date" so the DATE branch lists it. Excluded control types are
                // removed only after these inserts, and the pseudo rows have no CONTROL value, so
                // the filter keeps them.
                DataRow dr1 = dtc.NewRow();
                dr1["Header"] = "Submission ID";
                dtc.Rows.InsertAt(dr1, 0);
                dr1 = dtc.NewRow();
                dr1["Header"] = "Custom ID";
                dtc.Rows.InsertAt(dr1, 1);
                dr1 = dtc.NewRow();
                dr1["Header"] = "Submission Date";
                dr1["Control"] = "Date";
                dtc.Rows.InsertAt(dr1, 2);
                foreach (DataRow dr in dtc.Select("CONTROL='Signature' OR CONTROL='FormulaTable' OR CONTROL='File' OR CONTROL='Panel'"))
                {
                    dtc.Rows.Remove(dr);
                }

                // After each row whose ID starts with "idFullName_Lname", a combined whole-name
                // row is inserted. If the row before has MNAME in its ID, rows i-2, i-1 and i are
                // joined, otherwise i-1 and i. j counts inserts up to the number of last-name
                // rows, and the new row's ID starts "idFormField_", so it never matches again.
                int j = 0;
                var rows = dtc.Select("ID LIKE 'idFullName_Lname%'");
                for (int i = 0; i < dtc.Rows.Count; i++)
                {
                    if (dtc.Rows[i]["ID"].ToString().StartsWith("idFullName_Lname") && rows.Length != j)
                    {
                        DataRow drn = dtc.NewRow();
                        if (dtc.Rows[i - 1]["ID"].ToString().ToUpper().Contains("MNAME"))
                        {
                            drn["Control"] = Convert.ToString("Name");
                            drn["Header"] = Convert.ToString(dtc.Rows[i - 1]["Header"].ToString().Split('.')[0] + ".Full");
                            // Example: with "idFullName_Mname5" at i-1 and "idFullName_Lname5" at
                            // i, the new row gets ID "idFormField_5", a Header taken from row i-1
                            // up to its first dot plus ".Full", and Value and Text joined from the
                            // three rows with single spaces.
                            drn["ID"] = Convert.ToString("idFormField_" + dtc.Rows[i]["ID"].ToString().Substring(16, dtc.Rows[i]["ID"].ToString().Length - 16));
                            drn["Name"] = Convert.ToString(dtc.Rows[i - 1]["Name"]?.ToString() + " " + dtc.Rows[i]["Name"]?.ToString());
                            drn["Value"] = Convert.ToString(dtc.Rows[i - 2]["Value"]?.ToString() + " " + dtc.Rows[i - 1]["Value"]?.ToString() + " " + dtc.Rows[i]["Value"]?.ToString());
                            drn["Text"] = Convert.ToString(dtc.Rows[i - 2]["Text"]?.ToString() + " " + dtc.Rows[i - 1]["Text"]?.ToString() + " " + dtc.Rows[i]["Text"]?.ToString());
                        }
                        else
                        {
                            drn["Control"] = Convert.ToString("Name");
                            drn["Header"] = Convert.ToString(dtc.Rows[i - 1]["Header"].ToString().Split('.')[0] + ".Full");
                            drn["ID"] = Convert.ToString("idFormField_" + dtc.Rows[i]["ID"].ToString().Substring(16, dtc.Rows[i]["ID"].ToString().Length - 16));
                            drn["Name"] = Convert.ToString(dtc.Rows[i - 1]["Name"]?.ToString() + " " + dtc.Rows[i]["Name"]?.ToString());
                            drn["Value"] = Convert.ToString(dtc.Rows[i - 1]["Value"]?.ToString() + " " + dtc.Rows[i]["Value"]?.ToString());
                            drn["Text"] = Convert.ToString(dtc.Rows[i - 1]["Text"]?.ToString() + " " + dtc.Rows[i]["Text"]?.ToString());
                        }

                        dtc.Rows.InsertAt(drn, i + 1);
                        j++;
                    }
                }
                j = 0;

                dtc.AcceptChanges();
                StringBuilder returnData = new StringBuilder();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    returnData.Append("<div class=\"clsDocTemCont-sub-Row\">");
                    returnData.Append("<div class=\"clsDocTemCont-Left\">");
                    returnData.Append("<label class=\"clsOptLabel pull-left padding-5\">" + dt.Rows[i]["PROPERTYNAME"]?.ToString() + ":</label>");
                    returnData.Append("</div>");
                    returnData.Append("<div class=\"clsDocTemCont-Mid \">");
                    returnData.Append("<label class=\"select pull-left clsFrmFld-Large\" style=\"max-width: 250px;\">");

                    // Same bound-field test as in the other overload: a control whose NAME equals
                    // the property id.
                    DataRow[] row = dtc.Select("NAME='" + dt.Rows[i]["PROPERTYID"].ToString() + "'");
                    if (row.Length != 0)
                    {
                        returnData.Append("<select disabled style=\"background-color: #eee\" class=\"\" id=\"idELDRP_Property" + i + "\" runat=\"server\"  onchange=\"SaveProperty('" + dt.Rows[i]["PROPERTYID"]?.ToString() + "',this," + dt.Rows.Count + ")\">");
                    }
                    else
                    {
                        returnData.Append("<select  class=\"\" id=\"idELDRP_Property" + i + "\" runat=\"server\"  onchange=\"SaveProperty('" + dt.Rows[i]["PROPERTYID"]?.ToString() + "',this," + dt.Rows.Count + ")\">");
                    }
                    returnData.Append("<option value=\"\"> </option>");
                    // For a bound property, options are added for any field that matches a saved
                    // mapping and for the ProfileIndex control bound to it, so the disabled select
                    // still shows its source.
                    if (row.Length != 0)
                    {
                        for (int k = 0; k < dtc.Rows.Count; k++)
                        {
                            // The label "Header - ID" must equal the saved value once its braces
                            // are removed; a saved value that no longer equals the current label
                            // selects nothing.
                            if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(),dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(),pIDs,pValues))
                                returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");

                            if (dtc.Rows[k]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[k]["Name"].ToString())
                            {
                                returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                            }
                        }
                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "DATE")
                    {
                        for (int k = 0; k < dtc.Rows.Count; k++)
                        {
                            if (dtc.Rows[k]["CONTROL"].ToString().ToUpper(cl) == "DATE")
                            {
                                if (dtc.Rows[k]["Header"].ToString().Replace(" ", "").ToUpper() == "SUBMISSIONDATE")
                                {
                                    // Submission Date is matched against the saved text
                                    // "MM/DD/YYYY" instead of its label, so a saved value
                                    // "{MM/DD/YYYY}" selects it.
                                    if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), "MM/DD/YYYY", pIDs, pValues))
                                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"].ToString() + "</option>");
                                    else
                                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[k]["Header"].ToString() + "</option>");
                                }
                                else
                                {
                                    if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(), pIDs, pValues))
                                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                    else
                                        returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                }
                            }
                        }
                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                    {
                        for (int k = 0; k < dtc.Rows.Count; k++)
                        {
                            if (dtc.Rows[k]["CONTROL"].ToString().ToUpper(cl) == "NUMBER" || dtc.Rows[k]["CONTROL"].ToString().ToUpper(cl) == "CURRENCY" || dtc.Rows[k]["CONTROL"].ToString().ToUpper(cl).Contains("FORMULATABLE."))
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                else
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                            }
                        }
                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "STATIC")
                    {
                        DataTable dtStatic = clsDoc.cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID = '" + dt.Rows[i]["PROPERTYID"].ToString().Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                        if (row.Length != 0)
                        {
                            for (int k = 0; k < dtc.Rows.Count; k++)
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");

                                if (dtc.Rows[k]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[k]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                }
                            }
                        }
                        else
                        {
                            // For static values a saved mapping wins and is marked ♣ and selected;
                            // otherwise the default value is preselected with ♦, and every other
                            // value gets ♣.
                            for (int k = 0; k < dtStatic.Rows.Count; k++)
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtStatic.Rows[k]["PROPERTYVALUE"].ToString(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♣\" selected>" + dtStatic.Rows[k]["PROPERTYVALUE"]?.ToString() + "</option>");
                                else if (dtStatic.Rows[k]["PROPERTYVALUE"].ToString() == dt.Rows[i]["DEFAULTVALUE"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♦\" selected> " + dt.Rows[i]["DEFAULTVALUE"]?.ToString() + "</option>");
                                }
                                else
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "♣\">" + dtStatic.Rows[k]["PROPERTYVALUE"]?.ToString() + "</option>");
                                }
                            }
                        }

                    }
                    else if (dt.Rows[i]["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
                    {

                        // Only ProfileIndex controls are considered, and one produces an option
                        // only if it matches a saved mapping or is bound to the property by NAME;
                        // unmatched ProfileIndex controls add nothing.
                        for (int k = 0; k < dtc.Rows.Count; k++)
                        {
                            if (dtc.Rows[k]["CONTROL"].ToString().ToUpper(cl) == "PROFILEINDEX")
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                if (dtc.Rows[k]["Control"].ToString().Replace(" ", "").ToUpper() == "PROFILEINDEX" && dt.Rows[i]["PROPERTYID"].ToString() == dtc.Rows[k]["Name"].ToString())
                                {
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                }
                            }

                        }
                    }
                    else
                    {
                        // Submission ID and Custom ID are matched by their header with spaces
                        // removed and upper-cased, "SUBMISSIONID" and "CUSTOMID", the same tokens
                        // GenerateUL offers; other fields are matched by "Header - ID".
                        for (int k = 0; k < dtc.Rows.Count; k++)
                        {
                            if (dtc.Rows[k]["Header"].ToString().Replace(" ", "").ToUpper() == "SUBMISSIONID" || dtc.Rows[k]["Header"].ToString().Replace(" ", "").ToUpper() == "CUSTOMID")
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"].ToString().Replace(" ", "").ToUpper(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"].ToString() + "</option>");
                                else
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[k]["Header"].ToString() + "</option>");
                            }
                            else
                            {
                                if (setSelectedTagInEditCase(dt.Rows[i]["PROPERTYID"].ToString(), dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString(), pIDs, pValues))
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\" selected>" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                                else
                                    returnData.Append("<option value=\"" + dt.Rows[i]["PROPERTYID"]?.ToString() + "\">" + dtc.Rows[k]["Header"]?.ToString() + " - " + dtc.Rows[k]["ID"]?.ToString() + "</option>");
                            }
                        }
                    }

                    returnData.Append("</select>");
                    returnData.Append("<i></i>");
                    returnData.Append("</label>");
                    returnData.Append("</div>");
                    returnData.Append("</div>");
                }

                dtc.Dispose();
                return returnData.ToString();
            }
            catch (Exception )
            {
                return "";
            }
        }

        /// <summary>
        /// Returns true when some position i has value[i], with every { and } removed, equal to
        /// pname and id[i] equal to pid. For ids ["P1","P2"] and values ["{Name -
        /// idFormField_3}","{CUSTOMID}"], pid "P2" with pname "CUSTOMID" is true at i = 1. If id
        /// has fewer entries than value, the index error is caught and the result is false.
        /// </summary>
        private bool setSelectedTagInEditCase(string pid,string pname,string[] id,string[] value)
        {
            try
            {
                for (int i = 0; i < value.Count(); i++)
                {
                    if (value[i].ToString().Replace("{", "").Replace("}", "") == pname && pid == id[i].ToString())
                    {
                        return true;
                    }
                }
                return false;
            }
            catch(Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Draws a 150 by 150 pixel QR code for the public form address on a BarCodeControl and
        /// copies it to a new bitmap, using byte compaction, error-correction level H and automatic
        /// version selection, with AutoModule sizing the modules to the control. The control is
        /// disposed here; the caller owns and must dispose the returned bitmap.
        /// </summary>
        private Bitmap GenerateBarcode(string HostName, string Encrypted)
        {
            BarCodeControl barCode1 = new DevExpress.XtraEditors.BarCodeControl();
            barCode1.Size = new Size(150, 150);

            barCode1.AutoModule = true;
            // Same address as PublicLink in Page_Load; hiding the text keeps the image to the code
            // alone.
            barCode1.Text = HostName + "eForms/DataCollect.aspx?eid=" + Encrypted;
            barCode1.ShowText = false;

            DevExpress.XtraPrinting.BarCode.QRCodeGenerator QR = new DevExpress.XtraPrinting.BarCode.QRCodeGenerator();
            barCode1.Symbology = QR;
            QR.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte;
            QR.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H;
            QR.Version = DevExpress.XtraPrinting.BarCode.QRCodeVersion.AutoVersion;

            Bitmap bitmap = new Bitmap(barCode1.Width, barCode1.Height);
            barCode1.DrawToBitmap(bitmap, barCode1.ClientRectangle);
            barCode1.Dispose();

            return bitmap;
        }

        /// <summary>
        /// Fills the category list by calling WEBEFORM_SAVECATEGORY with MODE -1, DELETEMODE 0 and
        /// an empty name; the result supplies CATEGORYNAME as text and CATEGORYID as value.
        /// UpdateCategory sends its changes to the same procedure.
        /// </summary>
        private void BindCategory()
        {
            DBOperation.clsSQLDBOperation clsEform = new DBOperation.clsSQLDBOperation(ConString);
            // Binding table using procedure
            ArrayList apar = new ArrayList(); ArrayList avalue = new ArrayList();
            apar.Add("MODE"); avalue.Add(-1);
            apar.Add("DELETEMODE"); avalue.Add(0);
            apar.Add("CATEGORYNAME"); avalue.Add("");
            DataTable dtData = clsEform.storeProcedureDataTable("WEBEFORM_SAVECATEGORY", apar, avalue, null);
            OptionsGeneralTabContentCategoryID.DataSource = dtData;
            OptionsGeneralTabContentCategoryID.DataTextField = "CATEGORYNAME";
            OptionsGeneralTabContentCategoryID.DataValueField = "CATEGORYID";
            OptionsGeneralTabContentCategoryID.DataBind();
        }

        /// <summary>
        /// Sends a category change to WEBEFORM_SAVECATEGORY: MODE carries the category id, 0 for a
        /// new one as Page_Load passes it, and DELETEMODE 1 deletes instead of saving.
        /// </summary>
        private void UpdateCategory(string cName,string cID,int deleteMode)
        {
            DBOperation.clsSQLDBOperation clsEform = new DBOperation.clsSQLDBOperation(ConString);

            ArrayList param = new ArrayList();
            ArrayList pvalue = new ArrayList();

            param.Add("MODE"); pvalue.Add(cID);
            param.Add("DELETEMODE"); pvalue.Add(deleteMode);
            param.Add("CATEGORYNAME"); pvalue.Add(cName);

            clsEform.storeProcedureNonQuery("WEBEFORM_SAVECATEGORY", param, pvalue);
        }

        private DataTable CreateDatatable(DataTable dt)
        {
            try
            {
                DataTable newDt = new DataTable();
                if (dt != null)
                {
                    if (dt.Rows.Count > 0)
                    {
                        for (int i = 0; i <= dt.Rows.Count - 1; i++)
                        {
                        }
                    }
                }
                return newDt;
            }
            catch (Exception)
            {
                throw;
            }
        }

        #region General Tab

        /// <summary>
        /// Upload callback for the template file: the form id is read from the query string, and
        /// the file is written to the same per-session working path Page_Load uses, replacing any
        /// earlier copy. The extension, with its dot, goes back to the client upper-cased as
        /// callback data, for example ".DOCX"; errors go to Common.Error_Display.
        /// </summary>
        protected void UploadControl_FileUploadComplete(object sender, FileUploadCompleteEventArgs e)
        {
            string eformId = ModMain.DecryptStringWeb(Request.QueryString["eid"], "").ToString();
            try
            {
                string UploadDirectory = HttpContext.Current.Session.SessionID.ToString() + @"/";
                var UploadDirectoryPath = HttpContext.Current.Server.MapPath(@"../Upload/" + UploadDirectory);
                if (!Directory.Exists(UploadDirectoryPath))
                {
                    Directory.CreateDirectory(UploadDirectoryPath);
                }
                string fileExtension = Path.GetExtension(e.UploadedFile.FileName);
                // ChangeExtension with ".docx" turns an id "E12" into "E12.docx", the same name
                // Page_Load builds from the stored extension.
                string mappedPath = Path.ChangeExtension(eformId, fileExtension);
                string resultFilePath = UploadDirectoryPath + mappedPath;
                e.UploadedFile.SaveAs(resultFilePath);
                Session["FILE_" + eformId] = resultFilePath;
                string fileName = e.UploadedFile.FileName;
                string resultPath=this.ResolveClientUrl(resultFilePath);
                string resultFileSize = (e.UploadedFile.ContentLength / 1024).ToString() + " KB";
                e.CallbackData = fileExtension.ToString().ToUpper(cl);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        #region DocEditor
        protected void DemoRichEdit_PreRender(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Saves the general tab. The name is checked against other forms first; when the count
        /// comes back as "1" the save is skipped and validation message A22 is shown. Otherwise the
        /// values go to WEBEFORM_UPDATEGENERALTABDATA and a success script for "GENERAL" is
        /// registered.
        /// </summary>
        private void updateGeneralTabData()
        {
            try
            {
                DBOperation.clsSQLDBOperation clsdbo = new DBOperation.clsSQLDBOperation(ConString);
                // check for existing name in DB

                if (clsdbo.cmdExecuteScalar("SELECT COUNT(*) FROM WEBEFORM_MASTER WHERE NAME ='" + generalData[0].ToString().Replace("'", "''") + "' AND EFORMID <> '" + ViewState["EformID"].ToString().Replace("'", "''") + "'", false).ToString() == "1")
                {
                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A22 + "')", true);
                }
                else
                {
                    // The lists are parallel: each parameter adds one entry to param, pvalue,
                    // datatype, retdatatype and valsize, so index k of each list describes the
                    // same parameter, and a missing Add in one list shifts every later parameter.
                    ArrayList param = new ArrayList();
                    ArrayList pvalue = new ArrayList();
                    ArrayList datatype = new ArrayList();
                    ArrayList valsize = new ArrayList();
                    ArrayList retparam = new ArrayList();
                    ArrayList retdatatype = new ArrayList();

                    // Posted positions used: 0 name, 1 description, 3 prefix, 4 start number, 5
                    // increment, 7 status, 8 expiry date, 9 schedule. Positions 2 and 6 are not
                    // read; the category id and name come from the bound list rather than the
                    // posted data.
                    param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);
                    param.Add("NAME"); pvalue.Add(generalData[0]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(generalData[0].ToString().Length);
                    param.Add("DESC"); pvalue.Add(generalData[1]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(generalData[1].ToString().Length);
                    param.Add("CATEGORYID"); pvalue.Add(OptionsGeneralTabContentCategoryID.Value); datatype.Add(1); retdatatype.Add(SqlDbType.Int); valsize.Add(10);
                    // The category name is looked up from the item whose value is selected; with
                    // no matching item FindByValue returns null and the save falls into the catch.
                    param.Add("CATEGORYNAME"); pvalue.Add(OptionsGeneralTabContentCategoryID.Items.FindByValue(OptionsGeneralTabContentCategoryID.Value.ToString()).Text); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(OptionsGeneralTabContentCategoryID.Items.FindByValue(OptionsGeneralTabContentCategoryID.Value.ToString()).Text.ToString().Length);
                    param.Add("EID_PREFIX"); pvalue.Add(generalData[3]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(50);
                    param.Add("EID_STARTNO"); pvalue.Add(generalData[4]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(50);
                    param.Add("EID_INCRNO");
                    // An empty increment or expiry is sent as DBNull. Convert.ToBoolean on the
                    // status accepts "true" or "false" in any letter case and throws on other
                    // text.
                    if (generalData[5] != "")
                    { pvalue.Add(generalData[5]); }
                    else
                    { pvalue.Add(DBNull.Value); }
                    datatype.Add(1); retdatatype.Add(SqlDbType.Int); valsize.Add(10);
                    param.Add("THEMEID"); pvalue.Add(DBNull.Value) ; datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);
                    param.Add("STATUS"); pvalue.Add(Convert.ToBoolean(generalData[7])); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                    param.Add("EXPIREON");
                    if (generalData[8].ToString() != "")
                    {
                        pvalue.Add(generalData[8]);
                    }
                    else
                    {
                        pvalue.Add(DBNull.Value);
                    }
                    datatype.Add(1); retdatatype.Add(SqlDbType.Date); valsize.Add(8);
                    param.Add("SCHEDULE"); pvalue.Add(generalData[9]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(generalData[9].ToString().Length);

                    clsdbo.storeProcedureNonQuery("WEBEFORM_UPDATEGENERALTABDATA", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                    valsize.Clear();
                    retdatatype.Clear();
                    retparam.Clear();
                    param.Clear(); 
                    pvalue.Clear(); 

                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('GENERAL')", true);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion
      
        #region Security Tab
        /// <summary>
        /// Saves the security tab. The three lists are read from the posted selection of the list
        /// controls rather than from securityData, each as comma-separated ids with a trailing
        /// comma: selecting U1 and G2 gives "U1,G2," and no selection gives "".
        /// </summary>
        private void updateSecurityTabData()
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);

                ArrayList param = new ArrayList();
                ArrayList pvalue = new ArrayList();
                ArrayList datatype = new ArrayList();
                ArrayList valsize = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList retdatatype = new ArrayList();

                param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);

                string visibilityList = "";
                for (int i = 0; i < idELSecDrp_Visible.Items.Count; i++)
                {
                    if (idELSecDrp_Visible.Items[i].Selected)
                    {
                        visibilityList = visibilityList + idELSecDrp_Visible.Items[i].Value + ",";
                    }
                }
                param.Add("VISIBILITYLIST"); pvalue.Add(visibilityList); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(visibilityList.ToString().Length);

                string managerList = "";
                for (int i = 0; i < idELSecDrp_Mgr.Items.Count; i++)
                {
                    if (idELSecDrp_Mgr.Items[i].Selected)
                    {
                        managerList = managerList + idELSecDrp_Mgr.Items[i].Value + ",";
                    }
                }
                // The procedure parameter is MANAGERSLIST while the column Page_Load reads back is
                // MANAGERLIST.
                param.Add("MANAGERSLIST"); pvalue.Add(managerList); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(managerList.ToString().Length);

                string editorList = "";
                for (int i = 0; i < idELSecDrp_Edt.Items.Count; i++)
                {
                    if (idELSecDrp_Edt.Items[i].Selected)
                    {
                        editorList = editorList + idELSecDrp_Edt.Items[i].Value + ",";
                    }
                }
                param.Add("EDITORLIST"); pvalue.Add(editorList); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(editorList.ToString().Length);

                clsDocAdminDashB.storeProcedureNonQuery("WEBEFORM_UPDATESECURITY", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                valsize.Clear();
                retdatatype.Clear();
                retparam.Clear();
                param.Clear(); pvalue.Clear(); 

                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('SECURITY')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Share Tab
        /// <summary>
        /// Saves the five sharing strings exactly as posted, in the order public link, HTML link,
        /// HTML button, script code and QR code. Page_Load rebuilds all five from the host setting
        /// on each first load and does not read these stored values back.
        /// </summary>
        private void updateShareTabData()
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);

                ArrayList param = new ArrayList();
                ArrayList pvalue = new ArrayList();
                ArrayList datatype = new ArrayList();
                ArrayList valsize = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList retdatatype = new ArrayList();

                param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);

                param.Add("PUBLICLINK"); pvalue.Add(shareData[0]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(shareData[0].ToString().Length);
                param.Add("HTMLLINK"); pvalue.Add(shareData[1]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(shareData[1].ToString().Length);
                param.Add("HTMLBUTTON"); pvalue.Add(shareData[2]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(shareData[2].ToString().Length);
                param.Add("JSCODE"); pvalue.Add(shareData[3]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(shareData[3].ToString().Length);
                param.Add("QRCODE"); pvalue.Add(shareData[4]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(shareData[4].ToString().Length);

                clsDocAdminDashB.storeProcedureNonQuery("WEBEFORM_UPDATESHARE", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                valsize.Clear();
                retdatatype.Clear();
                retparam.Clear();
                param.Clear(); pvalue.Clear(); 

                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('SHARING')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Notification Tab
        /// <summary>
        /// Saves the email notification tab. Posted positions: 0 mail notification flag, 1 To, 2
        /// BCC, 3 subject, 4 body, 5 DV notification flag, 7 INCLUDEFORMDATA, 8 INCLUDEATTACHMENT,
        /// 9 INCLUDEFORMDATAINMAIL; position 6 is not read. To, BCC and subject are declared with
        /// size 255, the body with its own length.
        /// </summary>
        private void updateNotificationTabData()
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);

                ArrayList param = new ArrayList();
                ArrayList pvalue = new ArrayList();
                ArrayList datatype = new ArrayList();
                ArrayList valsize = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList retdatatype = new ArrayList();

                param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);

                param.Add("MAILNOTIFICATION"); pvalue.Add(notificationData[0]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("TOFIELD"); pvalue.Add(notificationData[1]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                param.Add("BCCFIELD"); pvalue.Add(notificationData[2]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                param.Add("SUBJECT"); pvalue.Add(notificationData[3]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                param.Add("BODY"); pvalue.Add(notificationData[4]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(notificationData[4].ToString().Length);

                param.Add("DVNOTIFICATION"); pvalue.Add(notificationData[5]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(notificationData[5].ToString().Length);
                // DVUSERS is rebuilt from the selected items of idElEmDrp_User with a trailing
                // comma, the same selection Page_Load checked before calling this method.
                string GroupIDs = "";
                for (int i = 0; i < idElEmDrp_User.Items.Count; i++)
                {
                    if (idElEmDrp_User.Items[i].Selected)
                    {
                        GroupIDs = GroupIDs + idElEmDrp_User.Items[i].Value + ",";
                    }
                }
                param.Add("DVUSERS"); pvalue.Add(GroupIDs); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                param.Add("INCLUDEFORMDATA"); pvalue.Add(notificationData[7]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);

                param.Add("INCLUDEATTACHMENT"); pvalue.Add(notificationData[8]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("INCLUDEFORMDATAINMAIL"); pvalue.Add(notificationData[9]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);

                clsDocAdminDashB.storeProcedureNonQuery("WEBEFORM_UPDATEEMAILNOTIFICATION", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                valsize.Clear();
                retdatatype.Clear();
                retparam.Clear();
                param.Clear(); pvalue.Clear(); 

               ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('NOTIFICATION')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Submit Tab
        /// <summary>
        /// Saves the submit behaviour. When position 0 is "true", ISCONF_MSGORURL is 0 and the
        /// confirmation text is position 3; otherwise it is 1 and the text is position 5. Position
        /// 2 is the review flag; positions 1 and 4 are not read.
        /// </summary>
        private void updateSubmitTabData()
        {
            try
            {
                DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);

                ArrayList param = new ArrayList();
                ArrayList pvalue = new ArrayList();
                ArrayList datatype = new ArrayList();
                ArrayList valsize = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList retdatatype = new ArrayList();

                param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);
                param.Add("ISCONF_MSGORURL");
                if (submitData[0] == "true")
                {
                    pvalue.Add(0);
                }
                else
                {
                    pvalue.Add(1);
                }
                datatype.Add(1); retdatatype.Add(SqlDbType.Int); valsize.Add(10);
                param.Add("CONF_TEXT");
                if (submitData[0] == "true")
                {
                    pvalue.Add(submitData[3]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(submitData[3].ToString().Length);
                }
                else
                {
                    pvalue.Add(submitData[5]); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(submitData[5].ToString().Length);
                }
                param.Add("REVIEWCONF"); pvalue.Add(submitData[2]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);

                clsDocAdminDashB.storeProcedureNonQuery("WEBEFORM_UPDATESUBMITBEHAVIOUR", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                param.Clear();
                pvalue.Clear();
                datatype.Clear();
                retdatatype.Clear();
                valsize.Clear();

                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('SUBMITBEHAVIOUR')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Document Creation Tab
        /// <summary>
        /// Saves the document creation tab: it reads the positional documentCreation values, works
        /// out the template type, file bytes, save location and profile mapping, writes them
        /// through WEBEFORM_DOCUMENTCREATION, then deletes the per-session working file. The locals
        /// here hide the fields of the same names.
        /// </summary>
        private void updateDocumentCreation()
        {
            try
            {
                bool IsCreateDoc = false;
                bool IsConvertPDF = false;
                bool IsAssignWF = false;
                string DocType = "";
                string FileExtension = "";
                string SaveLocation = "";
                string SaveFileName = "";
                string AssignProfId = "";
                string AssignValIds = "";
                string AssignValues = "";
                string DynamicPath = "";
                DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(ConString);
                // Position 0 decides whether a document is created; when false, no type, location
                // or file name is taken and the stored template type code becomes 1.
                IsCreateDoc = Convert.ToBoolean(documentCreation[0].ToString());
                if (IsCreateDoc)
                {
                    DocType = documentCreation[1].ToString();
                    DynamicPath = documentCreation[2].ToString();
                    if (DynamicPath == "")
                    {
                        DynamicPath = Convert.ToString(ViewState["FolderPath"]);
                    }
                    else
                    {
                        DynamicPath = documentCreation[2];
                    }
                    // An empty folder id falls back to the one Page_Load stored in ViewState from
                    // the saved SAVELOCATION.
                    if (documentCreation[3] == "")
                    {
                        SaveLocation = Convert.ToString(ViewState["fileIDPath"]);
                    }
                    else
                    {
                        SaveLocation = documentCreation[3];
                    }
                    SaveFileName = documentCreation[5];
                    IsConvertPDF = Convert.ToBoolean(documentCreation[7].ToString());
                    // The dynamic path stored after the ♠ is position 8 of the posted data.
                    DynamicPath = documentCreation[8].ToString();
                    // Only non-AutoPDF types take a template: the extension comes from the session
                    // working-file path without its dot, so a path ending in "E12.docx" gives
                    // "docx". With no working file it stays empty.
                    if (DocType != "AutoPDF")
                    {
                        if (Session["FILE_" + ViewState["EformID"]?.ToString()] != null)
                        {
                            FileExtension = Path.GetExtension(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString()).TrimStart('.');
                        }
                        else
                        {
                            FileExtension = "";
                        }
                    }
                }
                else
                {
                    IsConvertPDF = false;
                }
                IsAssignWF = Convert.ToBoolean(documentCreation[6].ToString());
                // Position 6 decides whether a profile mapping is stored; when false, the profile
                // id is sent empty and the property ids and values stay empty.
                if (IsAssignWF)
                {
                    DataTable dtControls = new DataTable();
                    DataRow[] drControls = ((DataTable)Session["dtControls_" + ViewState["EformID"]?.ToString()]).Select("ID LIKE 'idProfileIndex_%'");
                    AssignProfId = idELDocTemDrp_DocPf.Value;
                    // Position 9 holds the property ids and position 10 their values; every ♣ in
                    // the values becomes ♠, the separator Page_Load splits ASSIGNPROVALUES on when
                    // it loads.
                    AssignValIds = documentCreation[9].ToString();
                    AssignValues = documentCreation[10].ToString();
                    AssignValues = AssignValues.Replace("♣", "♠");
                }
                else
                {
                    AssignProfId = "";
                }

                ArrayList param = new ArrayList();
                ArrayList pvalue = new ArrayList();
                ArrayList datatype = new ArrayList();
                ArrayList valsize = new ArrayList();
                ArrayList retparam = new ArrayList();
                ArrayList retdatatype = new ArrayList();

                param.Add("EFORMID"); pvalue.Add(ViewState["EformID"]); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(10);

                param.Add("ISCREATEDOC"); pvalue.Add(IsCreateDoc); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("CUSTUMPDF");
                // Template type code: "Template" stores 0, "uploaded" stores 2, and any other
                // type, such as "AutoPDF" or the empty type used when no document is created,
                // stores 1.
                if (DocType == "Template")
                {
                    pvalue.Add(0);
                }
                else if (DocType == "uploaded")
                {
                    pvalue.Add(2);
                }
                else
                {
                    pvalue.Add(1);
                }
                datatype.Add(1); retdatatype.Add(SqlDbType.Int); valsize.Add(5);
                param.Add("FILEEXTENSION"); pvalue.Add(FileExtension); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                byte[] bFile = new byte[10];

                // The editor holding the template is saved to its file first, so edits made in the
                // browser are in the bytes read from the working copy. With no matching extension,
                // bFile stays the 10-byte array allocated above.
                if (FileExtension.ToString().ToUpper(cl).EndsWith("DOCX"))
                {
                    DemoRichEdit.Save();
                    bFile = Common.GetBytesFromFile(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
                }
                else if (FileExtension.ToString().ToUpper(cl).EndsWith("DOC"))
                {
                    DemoRichEdit.Save();
                    bFile = Common.GetBytesFromFile(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
                }
                else if (FileExtension.ToString().ToUpper(cl).EndsWith("XLS"))
                {
                    Spreadsheet.Save();
                    bFile = Common.GetBytesFromFile(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
                }
                else if (FileExtension.ToString().ToUpper(cl).EndsWith("XLSX"))
                {
                    Spreadsheet.Save();
                    bFile = Common.GetBytesFromFile(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
                }
                param.Add("FILECONTENT"); pvalue.Add(bFile); datatype.Add(1); retdatatype.Add(SqlDbType.VarBinary); valsize.Add(bFile.Length);
                // Stored as "<folder id>♠<dynamic path>", the format Page_Load splits when it
                // loads.
                param.Add("SAVELOCATION"); pvalue.Add(SaveLocation + "♠" + DynamicPath); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                // Special characters are stripped from the file name by ModMain.RemoveSpecialChars
                // before it is saved.
                param.Add("SAVEFILENAME"); pvalue.Add(ModMain.RemoveSpecialChars(SaveFileName.ToString())); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(255);
                param.Add("CONVERTTOPDF"); pvalue.Add(IsConvertPDF); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("ISASSIGNPROFILE"); pvalue.Add(IsAssignWF); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("ASSIGNEDPROFILEID"); pvalue.Add(AssignProfId); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(6);
                param.Add("ASSIGNEDPROIDS"); pvalue.Add(AssignValIds); datatype.Add(1); retdatatype.Add(SqlDbType.VarChar); valsize.Add(AssignValIds.Length);
                param.Add("ASSIGNPROVALUES"); pvalue.Add(AssignValues); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(AssignValues.Length);
                // Positions 11 to 14 are the workflow, document status, append-files and
                // folder-assignment flags; the workflow id and the status flag id come from the
                // list controls.
                param.Add("ISASSIGNWF"); pvalue.Add(documentCreation[11]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("ASSIGNEDWFID"); pvalue.Add(idSubDrp_Wflow.Value); datatype.Add(1); retdatatype.Add(SqlDbType.NVarChar); valsize.Add(idSubDrp_Wflow.Value.Length);
                param.Add("ISDOCSTATUS"); pvalue.Add(documentCreation[12]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("DOCFLAGID"); pvalue.Add(idSubDrp_DocStat.Value); datatype.Add(1); retdatatype.Add(SqlDbType.Int); valsize.Add(5);
                param.Add("APPENDFILES"); pvalue.Add(documentCreation[13]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);
                param.Add("ISASSIGNPROTOFLD"); pvalue.Add(documentCreation[14]); datatype.Add(1); retdatatype.Add(SqlDbType.Bit); valsize.Add(1);

                clsDocAdminDashB.storeProcedureNonQuery("WEBEFORM_DOCUMENTCREATION", param, pvalue, datatype, ref retparam, retdatatype, valsize);

                param.Clear();
                pvalue.Clear();
                datatype.Clear();
                retdatatype.Clear();
                valsize.Clear();
                // Deleting the Temp Session File
                if (Session["FILE_" + ViewState["EformID"]?.ToString()] != null)
                {
                    // The per-session working copy is deleted once its bytes are stored; the
                    // session entry still holds the path.
                    File.Delete(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
                }
                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('DOCCREATION')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion
        
        #region WorkFlowData
        /// <summary>
        /// Fills the workflow list from WF_GETWORKFLOWS with INTID 0 and no WFID, WFNAME as text
        /// and WFID as value. The BINDPROPERTY postback later replaces this list with the workflows
        /// for the chosen profile.
        /// </summary>
        private void FillWorkFlowItems()
        {
            try
            {
                DataTable result = GetWorkflowData();
                idSubDrp_Wflow.Items.Clear();
                idSubDrp_Wflow.DataSource = result;
                idSubDrp_Wflow.DataTextField = "WFNAME";
                idSubDrp_Wflow.DataValueField = "WFID";
                idSubDrp_Wflow.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Fills the profile list with every profile, ordered by name, PROFILENAME as text and
        /// PROFILEID as value.
        /// </summary>
        private void FillProfile() 
        {
            try
            {
                DataTable result = GetAllProfile();
                idELDocTemDrp_DocPf.Items.Clear();
                idELDocTemDrp_DocPf.DataSource = result;
                idELDocTemDrp_DocPf.DataTextField = "PROFILENAME";
                idELDocTemDrp_DocPf.DataValueField = "PROFILEID";
                idELDocTemDrp_DocPf.DataBind();
            } 
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }  
        }

        /// <summary>
        /// Fills the document status list from GETFLAGDETAILS with INTID 1 and no FLAGID, FLGNAME
        /// as text and FLAGID as value.
        /// </summary>
        private void FillDocIDItems()
        {
            try
            {
                DataTable result = GetDocIDs();
                idSubDrp_DocStat.Items.Clear();
                idSubDrp_DocStat.DataSource = result;
                idSubDrp_DocStat.DataTextField = "FLGNAME";
                idSubDrp_DocStat.DataValueField = "FLAGID";
                idSubDrp_DocStat.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// One query result feeds four lists: DV notification users and the visibility, manager and
        /// editor lists. Users come first (type 0) and groups after (type 1), each sorted by name,
        /// and both share the USERID value column, so the saved comma lists mix user and group ids.
        /// </summary>
        private void FillUsers()
        {
            try
            {
                DataTable result = GetUsers();
                idElEmDrp_User.Items.Clear();
                idElEmDrp_User.DataSource = result;
                idElEmDrp_User.DataTextField = "USERNAME";
                idElEmDrp_User.DataValueField = "USERID";
                idElEmDrp_User.DataBind();

                idELSecDrp_Visible.Items.Clear();
                idELSecDrp_Visible.DataSource = result;
                idELSecDrp_Visible.DataTextField = "USERNAME";
                idELSecDrp_Visible.DataValueField = "USERID";
                idELSecDrp_Visible.DataBind();
                idELSecDrp_Mgr.Items.Clear();
                idELSecDrp_Mgr.DataSource = result;
                idELSecDrp_Mgr.DataTextField = "USERNAME";
                idELSecDrp_Mgr.DataValueField = "USERID";
                idELSecDrp_Mgr.DataBind();
                idELSecDrp_Edt.Items.Clear();
                idELSecDrp_Edt.DataSource = result;
                idELSecDrp_Edt.DataTextField = "USERNAME";
                idELSecDrp_Edt.DataValueField = "USERID";
                idELSecDrp_Edt.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        private DataTable GetAllProfile()
        {
            DBOperation.clsSQLDBOperation clsEdoc = new DBOperation.clsSQLDBOperation(ConString);
            try
            {
                return clsEdoc.cmdDataTable("SELECT PROFILEID, PROFILENAME FROM PROFILE ORDER BY PROFILENAME ASC");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }

        public DataTable GetWorkflowData()
        {
            DBOperation.clsSQLDBOperation clsEdoc = new DBOperation.clsSQLDBOperation(ConString);
            ArrayList alParamName = new ArrayList();
            ArrayList alParamValue = new ArrayList();

            try
            {
                alParamName = new ArrayList();
                alParamValue = new ArrayList();

                alParamName.Add("INTID");
                alParamValue.Add(0);

                alParamName.Add("WFID");
                alParamValue.Add(System.DBNull.Value);

                return clsEdoc.storeProcedureDataTable("WF_GETWORKFLOWS", alParamName, alParamValue, null);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                alParamName = null;
                alParamValue = null;
            }
        }

        public DataTable GetDocIDs()
        {
            DBOperation.clsSQLDBOperation clsDocAdminDash = new DBOperation.clsSQLDBOperation(ConString);
            ArrayList alParamName = new ArrayList();
            ArrayList alParamValue = new ArrayList();

            try
            {
                alParamName = new ArrayList();
                alParamValue = new ArrayList();

                alParamName.Add("INTID");
                alParamValue.Add(1);

                alParamName.Add("FLAGID");
                alParamValue.Add(System.DBNull.Value);

                return clsDocAdminDash.storeProcedureDataTable("GETFLAGDETAILS", alParamName, alParamValue, null);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                alParamName = null;
                alParamValue = null;
            }
        }

        public DataTable GetUsers()
        {
            DBOperation.clsSQLDBOperation clsDocAdminDash = new DBOperation.clsSQLDBOperation(ConString);
            try
            {
                // Only users with DELFLAG and ACTIVE both '1' are included; groups are not
                // filtered.
                return clsDocAdminDash.cmdDataTable("SELECT USERID ,USERNAME,0 AS USERTYPE FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE='1' UNION SELECT GROUPID AS USERID,GROUPNAME AS USERNAME,1 AS USERTYPE FROM GROUPMASTER ORDER BY USERTYPE, USERNAME");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        #endregion

        #region Bind Controls
        /// <summary>
        /// Builds the date and time token tables used for the submenus, then renders each
        /// insert-field dropdown into its container through GenerateUL with the mode and flags that
        /// container needs. A null control table still yields the fixed entries.
        /// </summary>
        private void BindControls(DataTable dt)
        {
            try
            {
                date = new DataTable();
                date.Columns.Add("DATEFORMAT");
                date.Columns.Add("DATEVALUE");
                DataRow myDataRow = date.NewRow();
                // Each row pairs a localized display label with the token inserted into the text,
                // such as "{DDMMYYYY}".
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_DDMMYYYY;
                myDataRow["DATEVALUE"] = "{DDMMYYYY}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_MMDDYYYY;
                myDataRow["DATEVALUE"] = "{MMDDYYYY}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_YYYYMMDD;
                myDataRow["DATEVALUE"] = "{YYYYMMDD}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_DD;
                myDataRow["DATEVALUE"] = "{DD}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_DDD;
                myDataRow["DATEVALUE"] = "{DDD}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_MM;
                myDataRow["DATEVALUE"] = "{MM}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_MMM;
                myDataRow["DATEVALUE"] = "{MMM}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_YY;
                myDataRow["DATEVALUE"] = "{YY}";
                date.Rows.Add(myDataRow);
                myDataRow = date.NewRow();
                myDataRow["DATEFORMAT"] = Resources.eFormResources.DateFormat_YYYY;
                myDataRow["DATEVALUE"] = "{YYYY}";
                date.Rows.Add(myDataRow);
                date.AcceptChanges();

                time = new DataTable();
                time.Columns.Add("TIMEFORMAT");
                time.Columns.Add("TIMEVALUE");
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_HHmmss;
                myDataRow["TIMEVALUE"] = "{HHmmss}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_hhmmsstt;
                myDataRow["TIMEVALUE"] = "{hhmmsstt}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_HH;
                myDataRow["TIMEVALUE"] = "{HH}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_hh1;
                myDataRow["TIMEVALUE"] = "{hh}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_mm1;
                myDataRow["TIMEVALUE"] = "{mm}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_ss;
                myDataRow["TIMEVALUE"] = "{ss}";
                time.Rows.Add(myDataRow);
                myDataRow = time.NewRow();
                myDataRow["TIMEFORMAT"] = Resources.eFormResources.DateFormat_tt;
                myDataRow["TIMEVALUE"] = "{tt}";
                time.Rows.Add(myDataRow);
                time.AcceptChanges();
                string UL;
                // The confirmation message and email body use mode 0; To and BCC use mode 1
                // limited to email-capable fields; the document template menu uses mode 2 with
                // signatures shown; the file name and dynamic path menus use mode 1. The email
                // body and the template menu pass false for isShowFormulaTableControl, so only
                // those two list formula tables.
                UL = GenerateUL("idSNote_Sub", dt, 0, false);
                idELSubMSel_Conf.InnerHtml = UL.ToString();

                UL = GenerateUL("idELEmSel_TO", dt, 1, true);
                idEmCont_En_TO.InnerHtml = UL.ToString();
                UL = GenerateUL("idELEmSel_BCC", dt, 1, true);
                idEmCont_En_BCC.InnerHtml = UL.ToString();
                UL = GenerateUL("idELEmSel_Sub", dt, 1, false);
                idEmCont_En_SUB.InnerHtml = UL.ToString();
                UL = GenerateUL("idSNote_Em", dt, 0, false, false, false);
                idEmCont_En_body.InnerHtml = UL.ToString();

                UL = GenerateUL("idELDocTem_DocName", dt, 2, false, true, false);
                idDocTemplate.InnerHtml = UL.ToString();
                UL = GenerateUL("idELDocTem_DocName", dt, 1, false, false);
                idELDocTem_loc_NAME.InnerHtml = UL.ToString();
                UL = GenerateUL("idELDocTem_Dpath", dt, 1, false, false);
                idELDocTem_loc_Path.InnerHtml = UL.ToString();
                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// mode = 1: Control should be appended with the data
        /// mode = 0: Control should be replaced with the data
        /// mode = 2: No field in the combobox
        /// isSignControl = Shows/Not-Shows Signature Control in the options
        /// isShowFormulaTableControl = false shows the Formula Table Control in the options
        /// </summary>

        private string GenerateUL(string ControlID, DataTable table, int mode, bool isEmailField = false, bool isSignControl = false, bool isShowFormulaTableControl = true)
        {
            // Each item calls the client function InsertConfirmationText with a token, the target
            // ControlID and the mode. Form fields pass their control ID as the token and show
            // "Header - ID", with headers escaped for the script string. On an exception it is
            // reported and the markup built so far is returned.
            StringBuilder UL = new StringBuilder();
            try
            {
                UL.AppendLine("<a id=\"dLabel\" role=\"button\" class=\"btn btn-primary dropdown-toggle\" data-bs-toggle=\"dropdown\" aria-expanded=\"false\" data-target=\"#\" href=\"javascript:void(0);\" style=\"padding:5px;\"> -- "+ Resources.eFormResources.A23 + " -- <span class=\"caret\"></span> </a>\t\t"+
                        "<ul class=\"dropdown-menu \" aria-labelledby=\"dLabel\" >");
                string LI;

                // The email branch lists only Email, Checkbox, Radio, Dropdown, ChoiceList and
                // TextBox controls, then the {{USEREMAIL}} token. String.Format treats only the
                // format string's braces as escapes, so the argument "{{USEREMAIL}}" is inserted
                // with its double braces intact.
                if (isEmailField)
                {
                    if (table != null)
                    {
                        for (int i = 0; i < table.Rows.Count; i++)
                        {
                            if (table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "EMAIL" || table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "CHECKBOX" ||
                               table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "RADIO" || table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "DROPDOWN" ||
                               (table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "CHOICELIST") || table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "TEXTBOX")
                            {
                                LI = "";
                                UL.Append("<li>");
                                LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{4}','{1}','{2}')\">{3} - {4}</a>",
                                                       table.Rows[i]["Header"].ToString().Replace("'", "\\'"), ControlID, mode, table.Rows[i]["Header"].ToString().Replace("'", "\\'"), table.Rows[i]["ID"].ToString());
                                UL.Append(LI);
                                UL.Append("</li>");
                            }
                        }
                    }
                    UL.Append("<li>");
                    LI = String.Format("<a href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                            "{{USEREMAIL}}", ControlID, mode, "{{UserEmail}}");
                    UL.Append(LI);
                    UL.Append("</li>");
                }
                else
                {
                    // The path menu alone starts with a root entry whose token is a C# literal of
                    // two backslashes, which the browser reads as a single backslash inside the
                    // script string.
                    if (ControlID == "idELDocTem_Dpath")
                    {
                        LI = "";
                        UL.Append("<li>");
                        LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                            "\\\\", ControlID, mode, Resources.eFormResources.A30);
                        UL.Append(LI);
                        UL.Append("</li>");
                    }
                    // Fixed tokens come next: SUBMISSIONID, CUSTOMID and the user name, full name
                    // and email tokens; the edit mode of BindProperty matches the first two by the
                    // same spellings.
                    LI = "";
                    UL.Append("<li>");
                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                        "SUBMISSIONID", ControlID, mode, Resources.eFormResources.A28);
                    UL.Append(LI);
                    UL.Append("</li>");
                    LI = "";
                    UL.Append("<li>");
                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                        "CUSTOMID", ControlID, mode, Resources.eFormResources.A29);
                    UL.Append(LI);
                    UL.Append("</li>");
                    UL.Append("<li>");
                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                        "{{USERNAME}}", ControlID, mode, "{{UserName}}");
                    UL.Append(LI);
                    UL.Append("</li>");
                    UL.Append("<li>");
                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                        "{{USERFULLNAME}}", ControlID, mode, "{{FullName}}");
                    UL.Append(LI);
                    UL.Append("</li>");
                    UL.Append("<li>");
                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                        "{{USEREMAIL}}", ControlID, mode, "{{UserEmail}}");
                    UL.Append(LI);
                    UL.Append("</li>");
                    if (table != null)
                    {
                        for (int i = 0; i < table.Rows.Count; i++)
                        {
                            // Notes and Panel controls never appear; Signature controls only when
                            // isSignControl is true; FormulaTable controls only when
                            // isShowFormulaTableControl is false; all other controls always.
                            if (table.Rows[i]["CONTROL"].ToString().ToUpper(cl) != "NOTES" && table.Rows[i]["CONTROL"].ToString().ToUpper(cl) != "PANEL")
                            {
                                if (table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "SIGNATURE")
                                {
                                    //if signature control shows than show otherwise not
                                    if (isSignControl)
                                    {
                                        LI = "";
                                        UL.Append("<li>");
                                        LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{4}','{1}','{2}')\">{3} - {4}</a>",
                                                           table.Rows[i]["Header"].ToString().Replace("\\", "\\\\").Replace("'", "\\'"), ControlID, mode, table.Rows[i]["Header"].ToString().Replace("'", "\\'"), table.Rows[i]["id"].ToString());
                                        UL.Append(LI);
                                        UL.Append("</li>");
                                    }
                                }
                                else if (table.Rows[i]["CONTROL"].ToString().ToUpper(cl) == "FORMULATABLE")
                                {
                                    //if formula table control shows than show otherwise not
                                    if (isShowFormulaTableControl == false)
                                    {
                                        LI = "";
                                        UL.Append("<li>");
                                        LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{4}','{1}','{2}')\">{3} - {4}</a>",
                                                           table.Rows[i]["Header"].ToString().Replace("\\", "\\\\").Replace("'", "\\'"), ControlID, mode, table.Rows[i]["Header"].ToString().Replace("'", "\\'"), table.Rows[i]["id"].ToString());
                                        UL.Append(LI);
                                        UL.Append("</li>");
                                    }
                                }
                                else
                                {
                                    LI = "";
                                    UL.Append("<li>");
                                    LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{4}','{1}','{2}')\">{3} - {4}</a>",
                                                       table.Rows[i]["Header"].ToString().Replace("\\", "\\\\").Replace("'", "\\'"), ControlID, mode, table.Rows[i]["Header"].ToString().Replace("'", "\\'"), table.Rows[i]["id"].ToString());
                                    UL.Append(LI);
                                    UL.Append("</li>");
                                }
                            }
                        }
                    }
                    UL.Append("<li class=\"divider\"></li>");

                    UL.Append("<li class=\"dropdown-submenu\">");
                    UL.Append("<a tabindex=\"-1\" href=\"javascript:void(0);\"> "+ Resources.eFormResources.A24 + " </a>");
                    UL.Append("<ul class=\"dropdown-menu\">");

                    // The date and time submenus read the date and time fields filled by
                    // BindControls before it calls this method; the email branch skips them.
                    for (int i = 0; i < date.Rows.Count; i++)
                    {
                        LI = "";
                        UL.Append("<li>");

                        LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                            date.Rows[i]["DATEVALUE"].ToString().Replace("'", "\'"), ControlID, mode, date.Rows[i]["DATEFORMAT"].ToString());
                        UL.Append(LI);

                        UL.Append("</li>");
                    }

                    UL.Append("</ul>");
                    UL.Append("</li>");

                    UL.Append("<li class=\"divider\"></li>");
                    UL.Append("<li class=\"dropdown-submenu\">");

                    UL.Append("<a tabindex=\"-1\" href=\"javascript:void(0);\"> "+ Resources.eFormResources.A25 + " </a>");
                    UL.Append("<ul class=\"dropdown-menu\">");

                    for (int i = 0; i < time.Rows.Count; i++)
                    {
                        LI = "";
                        UL.Append("<li>");

                        LI = String.Format("<a class=\"dropdown-item\" href=\"javascript:void(0);\" onclick=\"InsertConfirmationText('{0}','{1}','{2}')\">{3}</a>",
                                            time.Rows[i]["TIMEVALUE"].ToString().Replace("'", "\'"), ControlID, mode, time.Rows[i]["TIMEFORMAT"].ToString());
                        UL.Append(LI);

                        UL.Append("</li>");
                    }

                    UL.Append("</ul>");
                    UL.Append("</li>");
                }
                UL.Append("</ul>");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return UL.ToString();
        }
        #endregion

        #region TEMP CODE
        protected void btnUpload_Click(object sender, EventArgs e)
        {
            // Reopens the session working copy in the rich editor; it throws if no working file
            // path is in session for this form.
            DemoRichEdit.Open(Session["FILE_" + ViewState["EformID"]?.ToString()].ToString());
        }
        #endregion

        protected void Spreadsheet_PreRender(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The parameter is "&lt;row&gt;♠&lt;column&gt;♠&lt;value&gt;" with zero-based indices into
        /// the active worksheet, so "2♠3♠Total" writes "Total" to D3. RemoveEmptyEntries drops an
        /// empty value, leaving only two parts.
        /// </summary>
        protected void Spreadsheet_Callback(object sender, CallbackEventArgsBase e)
        {
            string[] parameters = e.Parameter.Split(new char[] { '♠' },StringSplitOptions.RemoveEmptyEntries);
            Spreadsheet.Document.Worksheets.ActiveWorksheet.Cells[Convert.ToInt32(parameters[0]), Convert.ToInt32(parameters[1])].Value = parameters[2].ToString();
        }

        protected void DemoRichEdit_Callback(object sender, CallbackEventArgsBase e)
        {
        }

        /// <summary>
        /// Page method that returns true when CABINETRESTRICTION has at least one row for the
        /// folder id joined to a template in FOLDERTEMPLATEMASTER. An error is reported and returns
        /// false, and the connection is closed in finally if clsSQLDBOperation reports it open.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static bool IsCabinetRestricted(string CabinetID)
        {
            DBOperation.clsSQLDBOperation clsDocAdminDashB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {
                clsDocAdminDashB.OpenConnection();
                if (Convert.ToInt32(clsDocAdminDashB.cmdExecuteScalar("SELECT COUNT(*) FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID WHERE C.FOLDERID='" + (CabinetID ?? "").Replace("'", "''") + "'", false)) > 0)
                {
                    return true;
                }
                else
                    return false;
            }
            catch (Exception e)
            {
                Common.Error_Display(e);

                return false;
            }
            finally
            {
                if (clsDocAdminDashB.blnConOpen)
                {
                    clsDocAdminDashB.closeConnection();
                }
            }
        }

        /// <summary>
        /// Page method returning the session control table of a form as DataSet XML. The argument
        /// carries "eid=&lt;value&gt;"; the text after the first '=' is URL-decoded and decrypted
        /// to build the session key, and EnableSession is what makes the session reachable. A copy
        /// is added so the session table itself does not join this DataSet; a missing table gives
        /// "".
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetControls(string eid)
        {
            eid = ModMain.DecryptStringWeb(HttpUtility.UrlDecode(eid.Split('=')[1]), "");
            DataSet ds = new DataSet();
            DataTable dt = new DataTable();
            try
            {
                dt = (DataTable)(HttpContext.Current.Session["dtControls_" + eid]);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            if (dt != null)
            {
                ds.Tables.Add(dt.Copy());
                return ds.GetXml();
            }
            else
                return "";
        }

        /// <summary>
        /// Returns the rules table Page_Load stored in session on first load as DataSet XML, or ""
        /// when it has no rows; when the session entry is missing, the null reference is caught and
        /// "" is returned.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetRuleData(string eid)
        {
            eid = ModMain.DecryptStringWeb(HttpUtility.UrlDecode(eid.Split('=')[1]), "");
            DataSet ds = new DataSet();
            DataTable dt = new DataTable();
            string rData = "";
            try
            {
                dt = (DataTable)(HttpContext.Current.Session["dtRulesData_" + eid]);
                if (dt.Rows.Count > 0)
                {
                    ds.Tables.Add(dt.Copy());
                    rData = ds.GetXml();
                }
                else
                {
                    rData = "";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return rData;
        }
    }
}
