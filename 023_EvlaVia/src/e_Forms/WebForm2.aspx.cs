/*
 * Drives the e-form designer page and its script-callable page methods. On first load it decrypts
 * the `eid` query value and loads the form row through WEBEFORM_GETEFORMLIST. It then puts the
 * decoded form HTML into the drag-drop container and fills the theme list. A postback whose event
 * argument contains "Controls♠♠" is split into a control table, which is stored with the posted
 * HTML in session under keys suffixed by the form id, and then saved through
 * WEBEFORM_UPDATEFORMDATA. The static methods serve script calls: they return the control table,
 * theme data, formulas and profile properties, and save calculation rules. ViewState["EformID"]
 * carries the decrypted id from the first load to later postbacks.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using EvlaVia;
using DBOperation;
using DevExpress.Web;

namespace e_Forms
{
    public partial class WebForm2 : System.Web.UI.Page
    {
        #region class level declarations
        /// <summary>
        /// Per-request control table built from a "Controls♠♠" postback; a copy is stored in
        /// session for GetControls.
        /// </summary>
        DataTable dtControl;
        DataTable dt;
        /// <summary>
        /// The six strings below each hold one ♥-separated list taken from the postback payload,
        /// one list per column of dtControl.
        /// </summary>
        string strControl = "";
        string strHeader = "";
        string strID = "";
        string strValue = "";
        string strName = "";
        string strText = "";
        /// <summary>
        /// Read when the page object is constructed, so each request gets the current connection
        /// string.
        /// </summary>
        string ConString = Common.GetConnStr();
        clsSQLDBOperation con;
        /// <summary>
        /// Form name and description from the payload; SaveMasterData sends them as NAME and
        /// DESCRIPTION.
        /// </summary>
        string strFormName = "";
        string strFormDesc = "";
        /// <summary>
        /// Holds a quoted string literal of name and description joined by ♠, with apostrophes
        /// backslash-escaped.
        /// </summary>
        public string formInfo = "";
        /// <summary>
        /// Decoded form HTML from the database, also placed into idDragDropMain.
        /// </summary>
        public string OptionsControl = "";
        /// <summary>
        /// Decoded theme HTML with newlines replaced by ♣, set only when a saved theme is found.
        /// </summary>
        public string ThemeHTMLData = "";
        /// <summary>
        /// Taken from Session["sysUICulture"], or "yyyy-mm-dd" when that key is absent.
        /// </summary>
        public string dateFormat = "";
        #endregion
        #region Page Events
        /// <summary>
        /// InitializeCulture
        /// Purpose:Initialise Culture 
        /// </summary>
        protected override void InitializeCulture()
        {
            // The culture name comes from the LNCulture app setting; passing false ignores user
            // overrides. Both cultures are set before base.InitializeCulture so formatting and
            // resources follow it.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // First request: load the stored form; later requests take the postback branch.
                if (!IsPostBack)
                {
                    if (HttpContext.Current.Session["sysUICulture"] != null)
                    {
                        dateFormat = HttpContext.Current.Session["sysUICulture"].ToString();
                    }
                    else
                    {
                        dateFormat = "yyyy-mm-dd";
                    }
                    con = new clsSQLDBOperation(ConString);
                    // The decrypted id goes into ViewState so postbacks and SaveMasterData can use
                    // it without the query string.
                    string strEFormID = GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["eid"], "").ToString();
                    ViewState["EformID"] = strEFormID;

                    ArrayList alParameters = new ArrayList();
                    ArrayList alParameterValues = new ArrayList();
                    // MODE 1 with the form id and current user id selects the form row.
                    alParameters.Add("MODE"); alParameterValues.Add(1);
                    alParameters.Add("EFORMID"); alParameterValues.Add(strEFormID);
                    alParameters.Add("USERID"); alParameterValues.Add(EvlaVia.clsAppSetting.ApplicationSetting.UserID);

                    DataTable dtget = con.storeProcedureDataTable("WEBEFORM_GETEFORMLIST", alParameters, alParameterValues, null);

                    // Cached so the postback branch can refuse to save when the session no longer
                    // holds it.
                    Session["dtEFormList"] = dtget;
                    // Only the first row is used; an empty result throws here and is handled by
                    // the catch below.
                    string str = dtget.Rows[0]["FORMDATA"].ToString();
                    // Example: name "Ann's form" and description "x" become 'Ann\'s form♠x' after
                    // the next two lines.
                    formInfo = dtget.Rows[0]["EFORMNAME"].ToString() + "♠" + dtget.Rows[0]["EFORMDESC"].ToString();
                    formInfo = formInfo.Replace("'", "\\'");
                    formInfo = "'" + formInfo + "'";
                    // Stored HTML is HTML-encoded by SaveMasterData, so it is decoded before it is
                    // shown.
                    if (str != "")
                    {
                        idDragDropMain.InnerHtml = Server.HtmlDecode(str);
                        OptionsControl = Server.HtmlDecode(str);
                    }
                    // FillThemes selects this theme if it exists in the theme list.
                    string strThemeID = dtget.Rows[0]["THEMEID"].ToString();
                    FillThemes(strThemeID);
            }
                else
                {
                    // Convert.ToString turns a missing event argument into "", so Contains cannot
                    // throw on null.
                    if (Convert.ToString(Request[postEventArgumentID]).Contains("ControlOptions♠♠"))
                    {
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Controls♠♠"))
                    {
                        // When the session has expired, the client is told the save failed and
                        // nothing is stored.
                        if (Session["dtEFormList"] == null)
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('false')", true);
                            return;
                        }

                        // After every "Controls♠♠" is removed, the rest splits on ♠♠ into at least
                        // nine parts. In order these are: control types, headers, ids, values,
                        // names, texts, form HTML, form name and description. Fewer parts throws
                        // IndexOutOfRangeException, which is handled by the outer catch.
                        string[] str3 = Request[postEventArgumentID].Replace("Controls♠♠", "").Split(new string[] { "♠♠" }, StringSplitOptions.None);
                        strControl = str3[0].ToString();
                        strHeader = str3[1].ToString();
                        strID = str3[2].ToString();
                        strValue = str3[3].ToString();
                        strName = str3[4].ToString();
                        strText = str3[5].ToString();
                        // SaveMasterData reads the HTML back from this key, so it must be set
                        // before that call.
                        Session["INNERHTML_" + ViewState["EformID"]] = str3[6].ToString();
                        strFormName = str3[7].ToString();
                        strFormDesc = str3[8].ToString();
                        dtControl = new DataTable();
                        dtControl.Columns.Add("Control", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Header", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("ID", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Value", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Name", System.Type.GetType("System.String"));
                        dtControl.Columns.Add("Text", System.Type.GetType("System.String"));
                        // Lists may carry a comma after each ♥, as in "Text♥,Radio♥"; collapsing
                        // gives "Text♥Radio♥", which splits to ["Text","Radio",""].
                        strControl = strControl.Replace("♥,", "♥");
                        strHeader = strHeader.Replace("♥,", "♥");
                        strID = strID.Replace("♥,", "♥");
                        strValue = strValue.Replace("♥,", "♥");
                        strName = strName.Replace("♥,", "♥");
                        strText = strText.Replace("♥,", "♥");

                        var str4 = strControl.Split(new char[] { '♥' });
                        var str5 = strHeader.Split(new char[] { '♥' });
                        var str6 = strID.Split(new char[] { '♥' });
                        var str7 = strValue.Split(new char[] { '♥' });
                        var str8 = strName.Split(new char[] { '♥' });
                        var str9 = strText.Split(new char[] { '♥' });
                        // The loop runs over the control-type list, so every other list needs at
                        // least as many entries. Entries with an empty id are skipped, which drops
                        // the trailing empty element.
                        for (int i = 0; i <= str4.Length - 1; i++)
                        {
                            if (str6[i] != "")
                            {
                                DataRow dr = dtControl.NewRow();
                                dr["Control"] = Convert.ToString(str4[i]);
                                dr["Header"] = Convert.ToString(str5[i]);
                                dr["ID"] = Convert.ToString(str6[i]);
                                dr["Value"] = Convert.ToString(str7[i]);
                                dr["Name"] = Convert.ToString(str8[i]);
                                dr["Text"] = Convert.ToString(str9[i]);
                                dtControl.Rows.Add(dr);
                            }
                        }
                        // Stored per form id so the GetControls page method returns this table
                        // instead of rebuilding one.
                        Session["dtControls_" + ViewState["EformID"]] = dtControl.Copy();
                        // Runs last, because it depends on the fields and session keys set above.
                        SaveMasterData();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion
        #region "Functions"
        protected void btnUploadFile_Click(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Builds five parallel lists: parameter name, value, direction 1, SQL type and size. Each
        /// parameter adds one entry to each list, so their indexes must stay aligned.
        /// </summary>
        private void SaveMasterData()
        {
            try
            {
                clsSQLDBOperation con = new clsSQLDBOperation(ConString);
                ArrayList alParameters = new ArrayList();
                ArrayList alParameterValues = new ArrayList();
                ArrayList paramDirection = new ArrayList();
                ArrayList paramdatatype = new ArrayList();
                ArrayList paramsize = new ArrayList();
                ArrayList paramCollection = new ArrayList();
                alParameters.Add("EFORMID"); alParameterValues.Add(ViewState["EformID"].ToString()); paramDirection.Add(1);
                paramdatatype.Add(System.Data.SqlDbType.VarChar); paramsize.Add(10);
                alParameters.Add("NAME"); alParameterValues.Add(strFormName); paramDirection.Add(1);
                paramdatatype.Add(System.Data.SqlDbType.NVarChar); paramsize.Add(255);
                alParameters.Add("DESCRIPTION"); alParameterValues.Add(strFormDesc); paramDirection.Add(1);
                paramdatatype.Add(System.Data.SqlDbType.NVarChar); paramsize.Add(255);
                // The session HTML is encoded again for storage, and Page_Load decodes it on the
                // next first load.
                alParameters.Add("FORMDATA"); alParameterValues.Add(Server.HtmlEncode(Session["INNERHTML_" + ViewState["EformID"]].ToString())); paramDirection.Add(1);
                // The size is the encoded length so the value is not cut. Example: "a<b" encodes
                // to "a&lt;b", size 6.
                paramdatatype.Add(System.Data.SqlDbType.NVarChar); paramsize.Add(Server.HtmlEncode(Session["INNERHTML_" + ViewState["EformID"]].ToString()).Length);
                alParameters.Add("SHOWPRIVATEPART"); alParameterValues.Add(0); paramDirection.Add(1);
                paramdatatype.Add(System.Data.SqlDbType.Bit); paramsize.Add(1);
                // "default" is the placeholder item that FillThemes inserts; it is saved as a NULL
                // THEMEID.
                if (idThemesList.Value != "default")
                {
                    alParameters.Add("THEMEID"); alParameterValues.Add(idThemesList.Value); paramDirection.Add(1);
                    paramdatatype.Add(System.Data.SqlDbType.VarChar); paramsize.Add(10);
                }
                else
                {
                    alParameters.Add("THEMEID"); alParameterValues.Add(DBNull.Value); paramDirection.Add(1);
                    paramdatatype.Add(System.Data.SqlDbType.VarChar); paramsize.Add(10);
                }
                int i = con.storeProcedureNonQuery("WEBEFORM_UPDATEFORMDATA", alParameters, alParameterValues, paramDirection, ref paramCollection, paramdatatype, paramsize);
                paramsize.Clear(); paramdatatype.Clear(); paramsize.Clear(); alParameters.Clear(); alParameterValues.Clear();
                // Reached only when the update did not throw; on an exception the catch runs
                // instead of this success call.
                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('true')", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        # endregion
        #region Functions for General
        /// <summary>
        /// Calls WEBEFORM_GETTHEMEDATA with INTID 0 and a NULL THEMEID, unlike GetTheme, which
        /// passes INTID 1 with an id. Returns null after an error.
        /// </summary>
        public DataTable GetAllThemes()
        {
            clsSQLDBOperation conn = new clsSQLDBOperation(ConString);
            ArrayList alParameters = new ArrayList();
            ArrayList alParameterValues = new ArrayList();
            try
            {
                alParameters = new ArrayList();
                alParameterValues = new ArrayList();
                alParameters.Add("INTID"); alParameterValues.Add(0);
                alParameters.Add("THEMEID"); alParameterValues.Add(DBNull.Value);
                return conn.storeProcedureDataTable("WEBEFORM_GETTHEMEDATA", alParameters, alParameterValues, null);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                alParameters = null;
                alParameterValues = null;
            }
        }
        /// <summary>
        /// Binds THEMENAME and THEMEID, puts a "Default" item first and then selects ThemeID when
        /// it matches a row.
        /// </summary>
        private void FillThemes(string ThemeID)
        {
            try
            {
                dt = new DataTable();
                dt = GetAllThemes();
                idThemesList.DataSource = dt;
                idThemesList.DataTextField = "THEMENAME";
                idThemesList.DataValueField = "THEMEID";
                idThemesList.DataBind();
                idThemesList.Items.Insert(0, new ListItem("Default", "default"));
                // The filter is built from ThemeID. If GetAllThemes returned null, dt is null
                // here, so Select throws and the exception is rethrown to Page_Load.
                DataRow[] rwThemes = dt.Select("THEMEID='" + ThemeID + "'");
                // Only a ten-character id is looked up, matching the VarChar size of 10 that
                // SaveMasterData uses for THEMEID.
                if (ThemeID != "" && ThemeID.Length == 10)
                {
                    if (rwThemes.Length > 0 && ThemeID != "")
                    {
                        idThemesList.Value = ThemeID;
                        ThemeHTMLData = Server.HtmlDecode(rwThemes[0]["THEMEDATA"].ToString());
                        // Newlines become ♣, the same substitution GetTheme applies to its result.
                        ThemeHTMLData = ThemeHTMLData.Replace("\n", "♣");
                        // Queues SetThemeData to run on the client after the page loads.
                        System.Web.UI.ScriptManager.RegisterStartupScript(this, typeof(System.Web.UI.Page), "Alert", "SetThemeData()", true);
                    }
                    else
                    {
                        idThemesList.Value = "default"; //THEMEID
                    }
                }
            }
            catch (Exception ex)
            {
                // Rethrows to Page_Load, whose catch handles errors raised while filling themes.
                throw ex;
            }
        }
        #endregion
        #region "Web methods "
        /// <summary>
        /// Returns the control table as DataSet XML. `eid` arrives as "name=value": the segment
        /// after the first '=' is URL-decoded and then decrypted to get the session key suffix.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetControls(string eid, string ControlOptions)
        {
            eid = GalbeRio.ModMain.DecryptStringWeb(HttpUtility.UrlDecode(eid.Split(new char[] { '=' })[1]), "");
            DataSet dsControl = new DataSet();
            DataTable dtControl = new DataTable();
            
            try
            {
                // A table already in session, set by a postback or an earlier call, is returned
                // unchanged.
                dtControl = (DataTable)HttpContext.Current.Session["dtControls_" + eid];
                if (dtControl != null)
                {
                    dsControl.Tables.Add(dtControl.Copy());
                    return dsControl.GetXml();
                }
                else
                {
                    // Uses the same first six ♠♠ parts as the postback payload. Here headers,
                    // values and texts are percent-decoded with Uri.UnescapeDataString.
                    string[] str3 = ControlOptions.Replace("ControlOptions♠♠", "").Split(new string[] { "♠♠" }, StringSplitOptions.None);
                    string strControl = str3[0].ToString();
                    string strHeader = System.Uri.UnescapeDataString(str3[1].ToString()).ToString();
                    string strID = str3[2].ToString();
                    string strValue = System.Uri.UnescapeDataString(str3[3].ToString()).ToString();
                    string strName = str3[4].ToString();
                    string strText = System.Uri.UnescapeDataString(str3[5].ToString()).ToString();
                    
                    dtControl = new DataTable();
                    dtControl.Columns.Add("Control", System.Type.GetType("System.String"));
                    dtControl.Columns.Add("Header", System.Type.GetType("System.String"));
                    dtControl.Columns.Add("ID", System.Type.GetType("System.String"));
                    dtControl.Columns.Add("Value", System.Type.GetType("System.String"));
                    dtControl.Columns.Add("Name", System.Type.GetType("System.String"));
                    dtControl.Columns.Add("Text", System.Type.GetType("System.String"));
                    strControl = strControl.Replace("♥,", "♥");
                    strHeader = strHeader.Replace("♥,", "♥");
                    strID = strID.Replace("♥,", "♥");
                    strValue = strValue.Replace("♥,", "♥");
                    strName = strName.Replace("♥,", "♥");
                    strText = strText.Replace("♥,", "♥");

                    var str4 = strControl.Split(new char[] { '♥' });
                    var str5 = strHeader.Split(new char[] { '♥' });
                    var str6 = strID.Split(new char[] { '♥' });
                    var str7 = strValue.Split(new char[] { '♥' });
                    var str8 = strName.Split(new char[] { '♥' });
                    var str9 = strText.Split(new char[] { '♥' });
                    for (int i = 0; i <= str4.Length - 1; i++)
                    {
                        if (str6[i] != "")
                        {
                            DataRow dr = dtControl.NewRow();
                            dr["Control"] = Convert.ToString(str4[i]);
                            dr["Header"] = Convert.ToString(str5[i]);
                            dr["ID"] = Convert.ToString(str6[i]);
                            dr["Value"] = Convert.ToString(str7[i]);
                            dr["Name"] = Convert.ToString(str8[i]);
                            // For the Radio, Checkbox, Dropdown and ChoiceList types, Text is
                            // taken from the Value entry with \' turned back into '; other types
                            // use the Text list.
                            if(str4[i].ToString()=="Radio" || str4[i].ToString()== "Checkbox" || str4[i].ToString() == "Dropdown" || str4[i].ToString() == "ChoiceList")
                            { dr["Text"] = Convert.ToString(str7[i].ToString().Replace("\\'", "'")); }
                            else { dr["Text"] = Convert.ToString(str9[i]); }
                                dtControl.Rows.Add(dr);
                        }
                    }
                    // Session.Add replaces any existing entry, so later calls get the first
                    // branch.
                    HttpContext.Current.Session.Add("dtControls_" + eid, dtControl.Copy());
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
           }
            // After an error, this returns whatever dtControl holds at that point. The unnamed
            // table is named "Table1" when it is added, so rows serialize as <Table1> elements
            // under <NewDataSet>.
            dsControl.Tables.Add(dtControl.Copy());
            return dsControl.GetXml();
        }
        /// <summary>
        /// Returns the first row's decoded THEMEDATA with newlines as ♣, or "" when no row is found
        /// or an error occurs.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetTheme(string ThemeID)
        {
            string str = "";
            try
            {
                clsSQLDBOperation con = new clsSQLDBOperation(Common.GetConnStr());
                ArrayList alParameters = new ArrayList();
                ArrayList alParameterValues = new ArrayList();
                alParameters.Add("INTID"); alParameterValues.Add(1);
                alParameters.Add("THEMEID"); alParameterValues.Add(ThemeID);
                DataTable dt = new DataTable();
                dt = con.storeProcedureDataTable("WEBEFORM_GETTHEMEDATA", alParameters, alParameterValues, null);
                if (dt.Rows.Count > 0)
                {
                    str = HttpContext.Current.Server.HtmlDecode(dt.Rows[0]["THEMEDATA"].ToString());
                    str = str.Replace("\n", "♣");
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return str;
        }

        /// <summary>
        /// CalculationData holds ♠♠ parts: control id, formula, page and a field list. When the
        /// field list is not empty and IsFieldUsed reports it used, the rule is not saved and false
        /// is returned.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static bool SaveFormRule(string eid, string CalculationData)
        {
            bool blnResult = false;
            // Same id parsing as GetControls; an empty decrypted id returns false below.
            eid = GalbeRio.ModMain.DecryptStringWeb(HttpUtility.UrlDecode(eid.Split(new char[] { '=' })[1]), "");
            try
            {
                if(eid != "")
                {
                    bool blnFormulaExist = false;
                    string[] sdata = CalculationData.Split(new string[] { "♠♠" }, StringSplitOptions.None);
                    string strControlID = sdata[0];
                    string strFormula = sdata[1];
                    string strPage = sdata[2];

                    EvlaVia.clseForms objForms = new EvlaVia.clseForms();
                    if (sdata[3] != "")
                    {
                        blnFormulaExist = objForms.IsFieldUsed(sdata[3], eid, strControlID);
                    }
                    if (!blnFormulaExist)
                    {
                        // The leading 1 and blank trailing arguments are passed as fixed values;
                        // only the id, control, formula and page vary.
                        blnResult = objForms.SaveRules(1,eid, strControlID, strFormula, strPage, "","","","","","","",1,"",0,"","","","");
                    }
                    else
                    {
                        blnResult = false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                // An error leaves blnResult false.
                Common.Error_Display(ex);
            }
            return blnResult;
        }
        /// <summary>
        /// Reads the first formula row for the field. "Designer" returns CONTROLFIELDS and
        /// "DataCollect" returns CONTROLFIELDID; any other page value returns "".
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetFormula(string eid, string FieldID, string page)
        {
            EvlaVia.clseForms objForms = new EvlaVia.clseForms();
            string strFormula = "";
            eid = GalbeRio.ModMain.DecryptStringWeb(HttpUtility.UrlDecode(eid.Split(new char[] { '=' })[1]), "");
            try
            {
                if(eid != "")
                {
                    System.Data.DataTable dt = new DataTable();
                    dt = objForms.GetFormula(FieldID, eid);
                    if (dt.Rows.Count > 0)
                    {
                        if(page== "Designer")
                        strFormula = dt.Rows[0]["CONTROLFIELDS"].ToString();
                        else if(page== "DataCollect")
                        strFormula = dt.Rows[0]["CONTROLFIELDID"].ToString();
                    }
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return strFormula;
        }
        /// <summary>
        /// Selects UserGroup and Static properties, plus TEXT, DATE or NUMERIC ones with
        /// PROPERTYFLAG 1, ordered by name. Returns them as DataSet XML.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetProfileIndexes()
        {
            string str = "";
            try
            {
                clsSQLDBOperation con = new clsSQLDBOperation(Common.GetConnStr());
                DataTable dt = new DataTable();
                DataSet ds = new DataSet();
                dt = con.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME, DYNAMIC_TAGS, DATATYPE FROM PROPERTIES WHERE DATATYPE = 'UserGroup' OR DATATYPE = 'Static' OR ((DATATYPE = 'TEXT' OR DATATYPE = 'DATE' OR DATATYPE = 'NUMERIC') AND PROPERTYFLAG = 1) ORDER BY PROPERTYNAME ASC");
                // With no rows the method returns "" rather than an empty XML document.
                if (dt.Rows.Count > 0)
                {
                    ds.Tables.Add(dt);
                    str = ds.GetXml();
                }
                dt.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return str;
        }
        #endregion
    }
}
