/*
 * Shows the confirmation step after an e-form submission and handles a request to fill the form
 * again. On first load it reads the message stored in session under the decrypted form id. It then
 * either passes a URL to the client function openNewResponse, or looks up the form's theme and
 * passes button and background colours to that function. On a postback whose argument is
 * "NEWSUBMISSION♠", it clears the form's captcha entry and redirects to DataCollect.aspx. Any
 * other postback runs the client function Errormsg().
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Globalization;
using System.Threading;
using GalbeRio;
using DBOperation;
namespace EvlaVia.eForms
{
    public partial class Success : System.Web.UI.Page

    {
        /// <summary>
        /// A fixed en-US culture used when upper-casing the URL, so the "HTTP" test does not depend
        /// on the configured culture.
        /// </summary>
        public CultureInfo cl = new CultureInfo("en-US", true);

        private string ConString = Common.GetConnStr();
        protected override void InitializeCulture()
        {
            // The culture comes from the LNCulture app setting and is set before the page's
            // controls are built.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                
                if (!IsPostBack)
                {
				    // The decrypted id is kept in ViewState because the postback branch needs it
				    // for the captcha session key after the query string has been read once.
				    ViewState["EformID"] = ModMain.DecryptStringWeb(Request.QueryString["eid"], "").ToString();
                    if (Session["CONFMSG_" + ViewState["EformID"]?.ToString()] != null)
                    {
                        // The session message is split on '♠'. Part 0 is compared with "1", part 1
                        // is used as the URL, and part 2 is the theme id, so at least three parts
                        // must be present.
                        string[] strSubmissionString = Session["CONFMSG_" + ViewState["EformID"]?.ToString()].ToString().Split(new[] { '♠' });
                        string URL = strSubmissionString[1].ToString();
                        string strStyle = strSubmissionString[2].ToString();

                        string strButtonColor = "";
                        string strBackGroundColor = "";

                        if (strSubmissionString[0].ToString() == "1")
                        {
                            if (URL.ToString().ToUpper(cl).StartsWith("HTTP") == false)
                            { URL = "http://" + URL; }
                            
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "openNewResponse('" + strSubmissionString[0].ToString() + "','" + HttpUtility.JavaScriptStringEncode(URL) + "','')", true);
                            return;
                        }
                        else
                        {
                            // With an empty theme id there is no database lookup, and both colours
                            // stay empty.
                            if (strStyle != "")
                            {
                                string stThemeData = "";
                                DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                                ArrayList arlEffectiveColumnNames = new ArrayList();
                                ArrayList arlEffectiveValues = new ArrayList();

                                DataTable DtDocData = new DataTable();
                               
                                arlEffectiveColumnNames.Add("INTID");
                                arlEffectiveValues.Add(1);
                                arlEffectiveColumnNames.Add("THEMEID");
                                arlEffectiveValues.Add(strStyle);
                                // INTID 1 with a THEMEID asks WEBEFORM_GETTHEMEDATA for that
                                // single theme. Themes.aspx calls the same procedure with INTID 0
                                // to list all themes.
                                DtDocData = ObjclsSQLDBOperation.storeProcedureDataTable("WEBEFORM_GETTHEMEDATA", arlEffectiveColumnNames, arlEffectiveValues, null);
                                if (DtDocData.Rows.Count > 0)
                                {
                                    // Themes.aspx stores THEMEDATA HTML-encoded, so it is decoded
                                    // here before the colour markers are searched for.
                                    stThemeData = Server.HtmlDecode(DtDocData.Rows[0]["THEMEDATA"].ToString());
                                    HtmlGenericControl createDIV = new HtmlGenericControl("DIV");
                                    // The theme markup is added inside idSubmitFrm_Cont as a div
                                    // with the "hide" class.
                                    createDIV.Attributes.Add("class", "hide");

                                    createDIV.ID = "createDiv";

                                    createDIV.InnerHtml = Server.HtmlDecode(stThemeData);
                                    idSubmitFrm_Cont.Controls.Add(createDIV);
                                    // The marker ".clsBtn {background: " is 21 characters long,
                                    // and one more character after it is skipped. If the marker
                                    // starts at 10, the colour is read from index 32. If the
                                    // marker is absent, LastIndexOf gives -1 and the index would
                                    // be 21, which is why the test below checks for the marker
                                    // separately.
                                    int intIndexBT = stThemeData.LastIndexOf(".clsBtn {background: ") + (".clsBtn {background: ").Length + 1;
                                    int intIndexBG = stThemeData.LastIndexOf("form-background=") + ("form-background=").Length + 1;
                                    if (stThemeData.LastIndexOf(".clsBtn {background: ") >= 0 && intIndexBT + 7 <= stThemeData.Length)
                                    {
                                        strButtonColor = stThemeData.Substring(intIndexBT, 7);
                                    }
                                    // "form-background=" is 16 characters, and one character after
                                    // it is skipped before 6 are taken. The length test avoids
                                    // reading past the end of the string.
                                    if (stThemeData.LastIndexOf("form-background=") >= 0 && intIndexBG + 6 <= stThemeData.Length)
                                    {
                                        strBackGroundColor = stThemeData.Substring(intIndexBG, 6);
                                    }

                                }
                            }

                            // The colours are joined with '♦', for example "abcdefg♦123456". With
                            // no theme this is just "♦".
                            string strStyleColors = strButtonColor + '♦' + strBackGroundColor;
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "openNewResponse('" + strSubmissionString[0].ToString() + "','" + HttpUtility.JavaScriptStringEncode(URL) +  "','" + strStyleColors + "')", true);
                        }
                    }
                }
                else
                {
                    // postEventArgumentID is the standard __EVENTARGUMENT field, holding the
                    // argument of the client-side postback.
                    if (Request[postEventArgumentID].ToString() == "NEWSUBMISSION♠")
                    {
                        // Clearing this form's captcha entry means the next submission does not
                        // reuse the previous one.
                        Session["Captcha_" + ViewState["EformID"]?.ToString()] = null;
                        DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                        string strHTTPPort = HttpContext.Current.Request.Url.Port.ToString();
                        string strHTTPScheme = HttpContext.Current.Request.Url.Scheme;
                        string strHTTPPortName;
                        // A port is added only when it is not the default for its scheme. For
                        // example, http on 8080 gives ":8080", while https on 443 gives an empty
                        // string.
                        if (strHTTPPort.ToString() != "80" && strHTTPScheme == "http")
                        { strHTTPPortName = ":" + strHTTPPort.ToString(); }
                        else if (strHTTPPort != "443" && strHTTPScheme == "https")
                        { strHTTPPortName = ":" + strHTTPPort.ToString(); }
                        else
                        { strHTTPPortName = string.Empty; }
                        // The WEBHOST server setting, when present, replaces the request's own
                        // host as the base of the redirect.
                        string strRootPath = ObjclsSQLDBOperation.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'",false).ToString();
                        if (strRootPath == "-1" || strRootPath == "" || strRootPath == null)
                        {
                            strRootPath = string.Format("{0}://{1}{2}{3}", HttpContext.Current.Request.Url.Scheme, HttpContext.Current.Request.Url.Host, strHTTPPortName, VirtualPathUtility.AppendTrailingSlash(HttpContext.Current.Request.ApplicationPath));
                        }
                        else
                        {
                            strRootPath = strRootPath + "/";
                        }

                        // A UD value in session is carried into the ud query parameter once and
                        // then cleared.
                        if (Session["UD"] != null)
                        {
                            // The query-string value is already URL-decoded on read, so it is
                            // encoded again before it goes back into a URL.
                            string enid = HttpUtility.UrlEncode(Request.QueryString["eid"]);
                            string newUrl = strRootPath + "eForms/DataCollect.aspx?ud=" + Session["UD"].ToString() + "&eid=" + enid;
                            
                            Session["UD"] = null;
                            // Passing false leaves the response running instead of ending it with
                            // a thread abort.
                            Response.Redirect(newUrl, false);
                        }
                        else {
                            string enid = HttpUtility.UrlEncode(Request.QueryString["eid"]);
                            string newUrl = strRootPath + "eForms/DataCollect.aspx?eid=" + enid;
                            Response.Redirect(newUrl, false);
                        }
                    }
                    else
                    {
                        String cstext = "Errormsg()";
                        ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", cstext, true);
                    }
                }
            }
           catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
