/*
 * Drives a report-designer page: on first load it reads one report record through
 * clseForms.GetReports, fills the name, description and custom-filter inputs, and builds a share
 * link, embeddable HTML and a QR code from the encrypted report id. Later postbacks are chosen by
 * the text of the posted __EVENTARGUMENT value: a field list from the client builds the column and
 * auto-filter grids, and other markers restore the saved filter selection, save filter rules,
 * rename the report, or save the chosen columns. The report row table is kept in
 * Session["ReportData"] by the first load and read by later postbacks and by the
 * GetReportFilterData web method, so the first load has to come before them. The column and filter
 * tables are kept in ViewState, where the DataBinding handlers and the AUTOFILTER postback find
 * them; that postback therefore needs an earlier field-list postback. Any exception in Page_Load
 * is passed to Common.Error_Display.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Web.Services;
using JalraVex;
using DevExpress.Web;
using System.Web.UI.HtmlControls;
using PDFSignDll;
using GalbeRio;

namespace EvlaVia.eForms
{
    public partial class ReportDesigner : System.Web.UI.Page
    {
        /// <summary>
        /// Connection string used for the direct SQL queries against SERVERSETTINGS and PROPERTIES.
        /// </summary>
        string ConString = Common.GetConnStr();
        /// <summary>
        /// These six hold the raw parts of a field-list postback; each is a comma-separated list
        /// whose entries line up by index.
        /// </summary>
        string strControl = "";
        string strHeader = "";
        string strID = "";
        string strValue = "";
        string strName = "";
        string strText = "";
        /// <summary>
        /// Column list for grdReportColumns: three fixed submission columns, then one row per
        /// usable form field.
        /// </summary>
        DataTable dtControl;
        DataTable dt;
        /// <summary>
        /// Fields offered as auto filters; a subset of the dtControl fields.
        /// </summary>
        DataTable dtAutoFilter;
        /// <summary>
        /// Report id decrypted from the "id" query string value; read again in each branch that
        /// needs it, because fields do not survive between requests.
        /// </summary>
        string eid = "";
        string rName = "";
        /// <summary>
        /// Report name as it was before this request, from ViewState; a rename is checked for
        /// duplicates only when the new name differs from it.
        /// </summary>
        string OldReportName = "";
        /// <summary>
        /// These public strings are filled only by the first load and by a successful rename; in
        /// any other request PublicLink and the three snippets stay null and QRCode stays empty.
        /// </summary>
        public string PublicLink;
        public string HtmlLinkCode;
        public string HtmlButtonCode;
        public string JSCode;
        public string QRCode = string.Empty;
        public string FormControls = "";
        public string ReportFilterData = "";
        /// <summary>
        /// Set to 0 before the rule loop and to 1 after each rule is saved.
        /// </summary>
        int tempRuleID;
        /// <summary>
        /// Working values for one filter rule; each pass of the FIELDSRULE loop overwrites them
        /// before calling SaveReports.
        /// </summary>
        string ruleName = "";
        string ControlField = "";
        string ControlFieldIDs = "";
        string ConditionFieldIDs = "";
        string ConditionValues = "";
        string CompareFieldIDs = "";
        string CompareValues = "";
        string ColsToShow = "";
        string ConditionHTML = "";
        string conditionTobeChecked = "";
        /// <summary>
        /// Keeps its initial empty string in this class and is passed to SaveReports as is.
        /// </summary>
        string Details = "";

        /// <summary>
        /// Only one branch runs per request, because they form one if/else-if chain; the field-list
        /// marker is tested with Contains before the other markers.
        /// </summary>
        protected void Page_Load(object sender, System.EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // Convert.ToString of a missing __EVENTARGUMENT gives "", so branches that
                    // test it don't throw on null; here the id comes from the query string
                    // instead.
                    eid = ModMain.DecryptStringWeb(Request.QueryString["id"], "").ToString();
                    DBOperation.clsSQLDBOperation Dbop = new DBOperation.clsSQLDBOperation(ConString);
                    clseForms oclseForms = new clseForms();
                    DataTable dt1 = new DataTable();
                    // Mode 2 returns this report; only its first row is used for form markup,
                    // name, details and filter HTML.
                    dt1 = oclseForms.GetReports(eid, 2);
                    if (dt1.Rows.Count > 0)
                    {
                        string dt1html = dt1.Rows[0]["FORMDATA"].ToString();
                        idGenRpt_Name.Value = dt1.Rows[0]["REPORTNAME"].ToString();
                        idGenRptDesc.Value = dt1.Rows[0]["DETAILS"].ToString();
                        // Stored markup is HTML-encoded, so it is decoded before being handed to
                        // the page.
                        FormControls = Server.HtmlDecode(dt1html);
                        ReportFilterData = dt1.Rows[0]["CONDITIONHTML"].ToString();
                        if (ReportFilterData != "")
                        {
                            idCustomFilter.InnerHtml = Server.HtmlDecode(ReportFilterData);
                        }
                        
                        // Saved so the GENERALDATA postback can tell whether the name was changed.
                        this.ViewState["OldReportName"] = dt1.Rows[0]["REPORTNAME"].ToString();
                        // Later postbacks and GetReportFilterData read this table instead of
                        // querying again.
                        Session["ReportData"] = dt1;
                        string port1 = System.Web.HttpContext.Current.Request.Url.Port.ToString();
                        string scheme1 = System.Web.HttpContext.Current.Request.Url.Scheme;
                        string port1number;
                        // Port suffix is omitted only for the scheme's default port: http on 8080
                        // gives ":8080", https on 443 or http on 80 gives "", and any other scheme
                        // gives "".
                        if (port1.ToString() != "80" && scheme1 == "http")
                        {
                            port1number = ":" + port1.ToString();
                        }
                        else if (port1 != "443" && scheme1 == "https")
                        {
                            port1number = ":" + port1.ToString();
                        }
                        else
                        {
                            port1number = string.Empty;
                        }

                        // URL-encoded because the encrypted text goes into a query string.
                        string PublicKeyE = System.Web.HttpUtility.UrlEncode(ModMain.EncryptString(eid.Trim(), "1m22vvv5"));
                        string HostName = "";
                        // A WEBHOST server setting overrides the request host; "-1", empty or null
                        // fall back to the current request.
                        HostName = Dbop.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                        if (HostName == "-1" || HostName == "" || HostName == null)
                        {
                            HostName = string.Format("{0}://{1}{2}{3}", System.Web.HttpContext.Current.Request.Url.Scheme, System.Web.HttpContext.Current.Request.Url.Host, port1number, System.Web.VirtualPathUtility.AppendTrailingSlash(System.Web.HttpContext.Current.Request.ApplicationPath));
                        }
                        else
                        {
                            // The slash is always added, so a configured value that already ends
                            // in "/" yields two slashes.
                            HostName = HostName + "/";
                        }
                        // The plain link, the anchor, the styled button and the iframe script all
                        // point at the same ReportView URL.
                        PublicLink = HostName + "eForms/ReportView.aspx?id=" + PublicKeyE;
                        HtmlLinkCode = "<a href=\"" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "\" target=\"_blank\">" + Resources.eFormResources.A47 + "</a>";
                        HtmlButtonCode = "<style>.gray{display:inline-block;background:#d9dce0;background:-webkit-gradient(linear,left top,left bottom,from(#f4f3f3),to(#d9dce0));background: -moz-linear-gradient(top,  #f4f3f3,  #d9dce0);filter:  progid:DXImageTransform.Microsoft.gradient(startColorstr='#f4f3f3', endColorstr='#d9dce0');border: 1px solid #9C9C9C;box-shadow: 0 1px #FEFEFE inset;color: #434343;text-shadow: 1px 1px 0 #FFFFFF;-webkit-border-radius:2px;-moz-border-radius:2px;border-radius:2px;margin-top: 3px;padding: 7px 14px;cursor: pointer;font-family: arial;font-size:13px;}</style><a class=\"gray\" onclick=\"javascript:window.open('" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "');\">" + Resources.eFormResources.A47 + "</a>";
                        // The script waits for readyState "complete" before adding the iframe to
                        // the divDisplay element that follows it.
                        JSCode = "<script type=\"text/javascript\">document.onreadystatechange = function () {if (document.readyState == \"complete\") {var frame = document.createElement(\"iframe\");frame.id = 'eForm'; frame.frameBorder = '0'; frame.height = '100%';frame.width = '100%';frame.src = '" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "';divDisplay.appendChild(frame);}}</script><div id=\"divDisplay\"></div>";
                        string strBase64;
                        // The QR bitmap is written as PNG into memory and inlined as a data URI;
                        // both using blocks dispose their objects.
                        using (Bitmap codeMatrixImage = GenerateBarcode(HostName, PublicKeyE))
                        using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
                        {
                            codeMatrixImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                            strBase64 = Convert.ToBase64String(ms.ToArray());
                        }
                        QRCode = "data:image/png;base64," + strBase64;
                    }
                }
                else if (Convert.ToString(Request[postEventArgumentID]).Contains("Controls♠♠"))
                {
                    string[] PostData = Request[postEventArgumentID].Replace("Controls♠♠", "").Split(new string[] { "♠♠" }, StringSplitOptions.None);
                    strControl = PostData[0].ToString();
                    strHeader = PostData[1].ToString();
                    strID = PostData[2].ToString();
                    strValue = PostData[3].ToString();
                    strName = PostData[4].ToString();
                    strText = PostData[5].ToString();
                    // Lists are split on commas, so a header containing a comma shifts every later
                    // entry against the ids and control types.
                    string[] Headers = strHeader.Split(',');
                    string[] IDs = strID.Split(',');
                    string[] Controls = strControl.Split(',');
                    string[] Names = strName.Split(',');
                    dtControl = new DataTable();
                    dtControl.Columns.Add("ID", Type.GetType("System.String"));
                    dtControl.Columns.Add("Header", Type.GetType("System.String"));
                    dtControl.Columns.Add("DisplayName", Type.GetType("System.String"));
                    dtControl.Columns.Add("Width", Type.GetType("System.String"));
                    // The three submission columns always come first, ahead of the form fields.
                    DataRow dr1 = dtControl.NewRow();
                    dr1["ID"] = "Sub#";
                    dr1["Header"] = "Submission ID";
                    dr1["DisplayName"] = "Sub#";
                    dr1.SetField("Width", "");
                    dtControl.Rows.Add(dr1);

                    DataRow dr2 = dtControl.NewRow();
                    dr2["ID"] = "Custom ID";
                    dr2["Header"] = "Custom ID";
                    dr2["DisplayName"] = "Custom ID";
                    dr1.SetField("Width", "");
                    dtControl.Rows.Add(dr2);

                    DataRow dr3 = dtControl.NewRow();
                    dr3["ID"] = "Sub. Date";
                    dr3["Header"] = "Submission Date";
                    dr3["DisplayName"] = "Sub. Date";
                    dr1.SetField("Width", "");
                    dtControl.Rows.Add(dr3);
                    dtAutoFilter = new DataTable();
                    dtAutoFilter.Columns.Add("ID");
                    dtAutoFilter.Columns.Add("Header");
                    // The loop length follows Headers, so Controls, IDs and Names need at least as
                    // many entries.
                    for (int i = 0; i <= Headers.Length - 1; i++)
                    {
                        // Formula tables, signatures and entries with no control type are skipped
                        // (case-insensitive) and get neither a column nor a filter.
                        if (Controls[i].ToString().ToUpper() != "FORMULATABLE" && Controls[i].ToString().ToUpper() != "SIGNATURE" && Controls[i].ToString().ToUpper() != "")
                        {
                            DataRow dr = dtControl.NewRow();
                            dr["ID"] = Convert.ToString(IDs[i]);
                            dr["Header"] = Convert.ToString(Headers[i]);
                            dr["DisplayName"] = Convert.ToString(Headers[i]);
                            dtControl.Rows.Add(dr);
                            // Only these three control types, matched case-sensitively, can become
                            // auto filters.
                            if (Controls[i] == "Dropdown" || Controls[i] == "Radio" || Controls[i] == "ProfileIndex")
                            {
                                if (Controls[i] == "ProfileIndex")
                                {
                                    DBOperation.clsSQLDBOperation dbop = new DBOperation.clsSQLDBOperation(ConString);
                                    DataTable dt = new DataTable();
                                    // A ProfileIndex field is looked up by its name as PROPERTYID,
                                    // with single quotes doubled for the SQL literal.
                                    dt = dbop.cmdDataTable("SELECT DYNAMIC_TAGS, DATATYPE FROM PROPERTIES WHERE PROPERTYID = '" + Names[i].Replace("'", "''") + "'");
                                    // TEXT, DATE and NUMERIC properties keep their column but get
                                    // no filter; any other data type, or no matching row, adds the
                                    // filter.
                                    if (dt.Rows.Count > 0 && (Convert.ToString(dt.Rows[0]["DATATYPE"]).ToUpper() == "TEXT" || Convert.ToString(dt.Rows[0]["DATATYPE"]).ToUpper() == "DATE" || Convert.ToString(dt.Rows[0]["DATATYPE"]).ToUpper() == "NUMERIC"))
                                        continue;
                                    else
                                    {
                                        DataRow dr1f = dtAutoFilter.NewRow();
                                        dr1f["ID"] = Convert.ToString(IDs[i]);
                                        dr1f["Header"] = Convert.ToString(Headers[i]);
                                        dtAutoFilter.Rows.Add(dr1f);
                                    }
                                }
                                else
                                {
                                    DataRow dr1f = dtAutoFilter.NewRow();
                                    dr1f["ID"] = Convert.ToString(IDs[i]);
                                    dr1f["Header"] = Convert.ToString(Headers[i]);
                                    dtAutoFilter.Rows.Add(dr1f);
                                }
                            }

                        }
                    }
                    // Both tables go into ViewState so later postbacks and the DataBinding
                    // handlers can rebind without the client resending the field list.
                    this.ViewState["dtAutoFilter"] = dtAutoFilter;
                    idGridAutoFilter.DataSource = dtAutoFilter;
                    idGridAutoFilter.DataBind();
                    this.ViewState["ReportColumns"] = dtControl;
                    grdReportColumns.DataSource = dtControl;
                    grdReportColumns.DataBind();

                    #region "To show Selected Columns to display in report grid"
                    DataTable dt1 = new DataTable();
                    dt1 = (DataTable)Session["ReportData"];
                    // Cell mode lets the display name and width be edited one cell at a time in
                    // the column grid.
                    grdReportColumns.SettingsEditing.BatchEditSettings.EditMode = (GridViewBatchEditMode)Enum.Parse(typeof(GridViewBatchEditMode), "Cell", true);
                    // This return leaves Page_Load, so with no report row no saved selection is
                    // restored.
                    if (dt1.Rows.Count == 0)
                        return;
                    // COLSTOSHOW holds "##"-separated parts of ids, display names and optional
                    // widths, each "♦"-separated and matched by index; an empty first part returns
                    // before any selection change.
                    string[] strTabValues = Convert.ToString(dt1.Rows[0]["COLSTOSHOW"]).Split(new string[] { "##" }, StringSplitOptions.None);
                    if (strTabValues[0] == "")
                        return;
                    string[] tabIds = strTabValues[0].Split('♦');
                    string[] Names1 = strTabValues[1].Split('♦');

                    // Everything is unselected first, so only saved columns end up selected.
                    grdReportColumns.Selection.UnselectAll();
                    bool valueFound1 = false;
                    for (int rCnt = 0; rCnt < grdReportColumns.VisibleRowCount; rCnt++)
                    {
                        string DisplayName = "";
                        string strwidth = "";
                        if (grdReportColumns.GetRowValues(rCnt, "ID") != null)
                        {
                            for (int k = 0; k < tabIds.Length; k++)
                            {
                                // Ids are matched exactly and the first match wins; for
                                // "Sub#♦F1##Sub#♦Name##80♦120", the row with id "F1" gets display
                                // name "Name" and width "120".
                                if (grdReportColumns.GetRowValues(rCnt, "ID").ToString() == tabIds[k].ToString())
                                {
                                    DisplayName = Names1[k].ToString();
                                    // Without a third part the width stays "".
                                    if (strTabValues.Length > 2)
                                    {
                                        strwidth = strTabValues[2].Split('♦')[k].ToString();
                                    }
                                    valueFound1 = true;
                                    break;
                                }
                            }
                            if (valueFound1)
                            {
                                // Column lookup by name falls back to case-insensitive, so "width"
                                // reaches the Width column; the edits go into the table bound to
                                // the grid.
                                grdReportColumns.GetDataRow(rCnt).SetField("DisplayName", DisplayName);
                                grdReportColumns.GetDataRow(rCnt).SetField("width", strwidth);
                                grdReportColumns.Selection.SelectRow(rCnt);
                                valueFound1 = false;
                            }
                        }
                    }
                    dt1.Dispose();


                    #endregion
                }
                #region " Auto Filter "
                else if (Convert.ToString(Request[postEventArgumentID]) == "AUTOFILTER")
                {
                    DataTable dt1 = (DataTable)Session["ReportData"];
                    idGridAutoFilter.DataSource = this.ViewState["dtAutoFilter"];
                    idGridAutoFilter.DataBind();
                    // AUTOFILTERDATA is a "♦"-separated list of field ids; a row is selected when
                    // its id equals one entry exactly.
                    string[] strTabValues = Convert.ToString(dt1.Rows[0]["AUTOFILTERDATA"]).Split(new char[] { '♦' });
                    idGridAutoFilter.Selection.UnselectAll();
                    bool valueFound1 = false;
                    for (int rCnt = 0; rCnt < idGridAutoFilter.VisibleRowCount; rCnt++)
                    {
                        if (idGridAutoFilter.GetRowValues(rCnt, "ID") != null)
                        {
                            for (int i = 0; i < strTabValues.Length; i++)
                            {
                                if (idGridAutoFilter.GetRowValues(rCnt, "ID").ToString() == strTabValues[i].ToString())
                                {
                                    valueFound1 = true;
                                    break;
                                }
                            }
                            if (valueFound1)
                            {
                                idGridAutoFilter.Selection.SelectRow(rCnt);
                                valueFound1 = false;
                            }
                        }
                    }
                }
                #endregion
                #region " Save Filter Functionality"
                else if (Convert.ToString(Request[postEventArgumentID]).StartsWith("FIELDSRULE♠♠"))
                {
                    eid = ModMain.DecryptStringWeb(Request.QueryString["id"], "").ToString();
                    string[] PostData = Request[postEventArgumentID].Replace("FIELDSRULE♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                    // Split always returns at least one element, so even an empty first part
                    // counts as one rule; "a♥b" gives two.
                    int RuleCount = PostData[0].Split('♥').Length;
                    ConditionHTML = PostData[9].ToString();
                    if (RuleCount > 0)
                    {
                        tempRuleID = 0;
                        ruleName = idGenRpt_Name.Value;
                        for (int i = 0; i < RuleCount; i++)
                        {
                            // Parts 1 to 6 hold one entry per rule separated by "♥♦", and part 10
                            // by "♥"; with PostData[1] = "X♥♦Y", rule 0 gets "X" and rule 1 gets
                            // "Y".
                            ControlField = PostData[1].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            ControlFieldIDs = PostData[2].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            ConditionFieldIDs = PostData[3].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            ConditionValues = PostData[4].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            CompareFieldIDs = PostData[5].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            CompareValues = PostData[6].Split(new string[] { "♥♦" }, StringSplitOptions.None)[i];
                            conditionTobeChecked = PostData[10].Split('♥')[i];
                            clseForms oReport = new clseForms();
                            // Each rule is saved separately under the name currently in the name
                            // input; the condition HTML (part 9) and part 11 are the same for
                            // every rule.
                            oReport.SaveReports(2, eid, "", idGenRpt_Name.Value, ControlField, ControlFieldIDs, ConditionFieldIDs, ConditionValues, CompareFieldIDs, CompareValues, "", ConditionHTML, conditionTobeChecked, Details, PostData[11].ToString());
                            tempRuleID = 1;
                        }
                    }
                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('FIELDRULES')", true);
                }
                #endregion
                #region " General Tab "
                else if (Convert.ToString(Request[postEventArgumentID]).Contains("GENERALDATA"))
                {
                    eid = ModMain.DecryptStringWeb(Request.QueryString["id"], "").ToString();
                    // Requires the value stored on first load or by an earlier rename; if it is
                    // missing, the exception goes to the catch.
                    OldReportName = this.ViewState["OldReportName"].ToString();
                    clseForms obj = new clseForms();
                    if (OldReportName.Trim() != idGenRpt_Name.Value.Trim())
                    {
                        DataTable dt = new DataTable();
                        // Mode 1 is used here for the list of names compared against.
                        dt = obj.GetReports(eid, 1);
                        for (int j = 0; j < dt.Rows.Count; j++)
                        {
                            // The comparison is exact and untrimmed, while the change test above
                            // trims both sides.
                            if (idGenRpt_Name.Value == dt.Rows[j]["REPORTNAME"].ToString())
                            {
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A48 + "')", true);
                                return;
                            }
                        }
                    }
                    if (obj.UpdateReportGeneralTabData(eid, idGenRpt_Name.Value, idGenRptDesc.Value))
                    {
                        rName = idGenRpt_Name.Value;
                        // Updating the stored name means a later rename is compared against the
                        // new name.
                        this.ViewState["OldReportName"] = idGenRpt_Name.Value;
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('GENERAL')", true);
                        string port1 = System.Web.HttpContext.Current.Request.Url.Port.ToString();
                        string scheme1 = System.Web.HttpContext.Current.Request.Url.Scheme;
                        string port1number;
                        if (port1.ToString() != "80" && scheme1 == "http")
                        {
                            port1number = ":" + port1.ToString();
                        }
                        else if (port1 != "443" && scheme1 == "https")
                        {
                            port1number = ":" + port1.ToString();
                        }
                        else
                        {
                            port1number = string.Empty;
                        }
                        string PublicKeyE = System.Web.HttpUtility.UrlEncode(ModMain.EncryptString(eid, "1m22vvv5"));
                        string HostName = "";
                        // The WEBHOST setting is not read in this branch, so the host always comes
                        // from the current request.
                        HostName = string.Format("{0}://{1}{2}{3}", System.Web.HttpContext.Current.Request.Url.Scheme, System.Web.HttpContext.Current.Request.Url.Host, port1number, System.Web.VirtualPathUtility.AppendTrailingSlash(System.Web.HttpContext.Current.Request.ApplicationPath));

                        PublicLink = HostName + "eForms/ReportView.aspx?id=" + PublicKeyE;
                        HtmlLinkCode = "<a href=\"" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "\" target=\"_blank\">" + Resources.eFormResources.A47 + "</a>";
                        HtmlButtonCode = "<style>.gray{display:inline-block;background:#d9dce0;background:-webkit-gradient(linear,left top,left bottom,from(#f4f3f3),to(#d9dce0));background: -moz-linear-gradient(top,  #f4f3f3,  #d9dce0);filter:  progid:DXImageTransform.Microsoft.gradient(startColorstr='#f4f3f3', endColorstr='#d9dce0');border: 1px solid #9C9C9C;box-shadow: 0 1px #FEFEFE inset;color: #434343;text-shadow: 1px 1px 0 #FFFFFF;-webkit-border-radius:2px;-moz-border-radius:2px;border-radius:2px;margin-top: 3px;padding: 7px 14px;cursor: pointer;font-family: arial;font-size:13px;}</style><a class=\"gray\" onclick=\"javascript:window.open('" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "');\">"+ Resources.eFormResources.A47 + "</a>";
                        JSCode = "<script type=\"text/javascript\">document.onreadystatechange = function () {if (document.readyState == \"complete\") {var frame = document.createElement(\"iframe\");frame.id = 'eForm'; frame.frameBorder = '0'; frame.height = '100%';frame.width = '100%';frame.src = '" + HostName + "eForms/ReportView.aspx?id=" + PublicKeyE + "';divDisplay.appendChild(frame);}}</script><div id=\"divDisplay\"></div>";
                        string strBase64;
                        using (Bitmap codeMatrixImage = GenerateBarcode(HostName, PublicKeyE))
                        using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
                        {
                            codeMatrixImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                            strBase64 = Convert.ToBase64String(ms.ToArray());
                        }
                        QRCode = "data:image/png;base64," + strBase64;
                        // Refreshes the share panel so the new link and QR code appear after a
                        // partial postback.
                        upPnlShare.Update();
                    }
                }
                #endregion
                #region " Columns Tab"
                else if (Convert.ToString(Request[postEventArgumentID]).StartsWith("DISPLAYCOLUMNS♠♠"))
                {
                    // Only the first "♠" part, the encoded column choice, is read and stored.
                    string[] PostData = Request[postEventArgumentID].Replace("DISPLAYCOLUMNS♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                    eid = ModMain.DecryptStringWeb(Request.QueryString["id"], "").ToString();
                    clseForms obj = new clseForms();
                    obj.UpdateReportColumnTabData(eid, PostData[0]);


                    DataTable dt1 = new DataTable();
                    // Read back after saving so the selection reflects what was stored.
                    dt1 = obj.GetReports(eid, 2);
                    #region "To show Columns in report Grid Columns Tab"

                    grdReportColumns.SettingsEditing.BatchEditSettings.EditMode = (GridViewBatchEditMode)Enum.Parse(typeof(GridViewBatchEditMode), "Cell", true);
                    // Rows[0] is read before the empty check, so a missing report row throws even
                    // when nothing was chosen.
                    string[] strTabValues = Convert.ToString(dt1.Rows[0]["COLSTOSHOW"]).Split(new string[] { "##" }, StringSplitOptions.None);
                    // An empty choice is saved but returns without restoring a selection or
                    // showing the success message.
                    if (PostData[0] == "")
                    {
                        return;
                    }
                    string[] tabIds = strTabValues[0].Split('♦');
                    string[] Names1 = strTabValues[1].Split('♦');

                    grdReportColumns.Selection.UnselectAll();
                    bool valueFound1 = false;
                    for (int rCnt = 0; rCnt < grdReportColumns.VisibleRowCount; rCnt++)
                    {
                        string DisplayName = "";
                        string strwidth = "";
                        if (grdReportColumns.GetRowValues(rCnt, "ID") != null)
                        {
                            for (int k = 0; k < tabIds.Length; k++)
                            {
                                if (grdReportColumns.GetRowValues(rCnt, "ID").ToString() == tabIds[k].ToString())
                                {
                                    DisplayName = Names1[k].ToString();
                                    if (strTabValues.Length > 2)
                                    {
                                        strwidth = strTabValues[2].Split('♦')[k].ToString();
                                    }
                                    valueFound1 = true;
                                    break;
                                }
                            }
                            if (valueFound1)
                            {
                                grdReportColumns.GetDataRow(rCnt).SetField("DisplayName", DisplayName);
                                grdReportColumns.GetDataRow(rCnt).SetField("width", strwidth);
                                grdReportColumns.Selection.SelectRow(rCnt);
                                valueFound1 = false;
                            }
                        }
                    }
                    dt1.Dispose();
                    #endregion
                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplaySuccessMessage('COLUMNS')", true);
                }
                #endregion
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Gives each data row of the filter grid a fixed height of 50 pixels; header and other row
        /// types keep their default.
        /// </summary>
        protected void idGridAutoFilter_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == GridViewRowType.Data)
            {
                e.Row.Height = Unit.Pixel(50);
            }
        }
        /// <summary>
        /// Returns the session report table as DataSet XML for client script, or "" when it has no
        /// rows; if there is no session table, the error is reported and the XML of the empty
        /// DataSet is returned.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetReportFilterData()
        {
            DataSet dataSet = new DataSet();
            try
            {
                DataTable dt = new DataTable();
                dt = (DataTable)HttpContext.Current.Session["ReportData"];
                if (dt.Rows.Count > 0)
                {
                    // A copy is added because a DataTable can belong to only one DataSet, and this
                    // avoids attaching the session table to this one.
                    dataSet.Tables.Add(dt.Copy());
                    return dataSet.GetXml();
                }
                else
                    return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return dataSet.GetXml();
        }
        /// <summary>
        /// Restores the column table from ViewState whenever the grid rebinds; without a stored
        /// table, the data source is left unchanged.
        /// </summary>
        protected void grdReportColumns_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (this.ViewState["ReportColumns"] != null)
            {
                grid.DataSource = this.ViewState["ReportColumns"];

            }
        }

        /// <summary>
        /// Draws a 150 by 150 pixel QR code for the same ReportView URL as PublicLink and returns a
        /// new Bitmap the caller must dispose.
        /// </summary>
        private Bitmap GenerateBarcode(string HostName, string Encrypted)
        {
            DevExpress.XtraEditors.BarCodeControl barcode1 = new DevExpress.XtraEditors.BarCodeControl();
            barcode1.Size = new System.Drawing.Size(150, 150);
            barcode1.AutoModule = true;
            barcode1.Text = HostName + "eForms/ReportView.aspx?id=" + Encrypted;
            barcode1.ShowText = false;
            DevExpress.XtraPrinting.BarCode.QRCodeGenerator symbology = new DevExpress.XtraPrinting.BarCode.QRCodeGenerator();
            barcode1.Symbology = symbology;
            symbology.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.AlphaNumeric;
            // Level H error correction lets the code be read with part of it damaged, and
            // AutoVersion picks the symbol size from the text length.
            symbology.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H;
            symbology.Version = DevExpress.XtraPrinting.BarCode.QRCodeVersion.AutoVersion;
            Bitmap bitmap = new Bitmap(barcode1.Width, barcode1.Height);
            // The control is rendered into the bitmap and disposed here; only the bitmap leaves
            // this method.
            barcode1.DrawToBitmap(bitmap, barcode1.ClientRectangle);
            barcode1.Dispose();
            return bitmap;
        }
        /// <summary>
        /// Restores the filter table from ViewState whenever the filter grid rebinds, so DataBind
        /// calls on later requests work without rebuilding it.
        /// </summary>
        protected void idGridAutoFilter_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (this.ViewState["dtAutoFilter"] != null)
            {
                grid.DataSource = this.ViewState["dtAutoFilter"];

            }
        }
    }
}
