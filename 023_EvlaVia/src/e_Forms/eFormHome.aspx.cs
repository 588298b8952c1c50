/*
 * Runs the forms home page. On first load it fills the form grid and the category dropdown from
 * stored procedures. On a postback it reads Request[postEventArgumentID], matches a command prefix
 * such as "Edit##", "Share##" or "Options♠♠", and checks the user's access to the form through
 * clseForms.VerifyUser. It then either redirects to another page with the form ID encrypted and
 * URL-encoded, or answers with a startup script. The form list is cached in
 * Session["dtEFormList"], which the grid's DataBinding handler, several branches, GetdtControls
 * and the master page read, so BindEFormList must have run before they need it.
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
using System.Data.SqlClient;
using System.Xml.XPath;
using System.IO;
using System.Globalization;
using System.Threading;
using DBOperation;
using DevExpress.Web;
using System.Drawing;
using System.Web.Services;
using DevExpress.XtraPrinting;
using System.Net.Mail;
using DevExpress.XtraEditors;
using DevExpress.XtraPrinting.BarCode;

namespace e_Forms
{
    public partial class eFormHome : System.Web.UI.Page
    {

        /// <summary>
        /// Together with the next five strings, holds the six packed lists from the "Options♠♠"
        /// argument while they are split into rows.
        /// </summary>
        string strText = "";
        SqlConnection con;
        SqlCommand cmd;
        SqlDataAdapter da;
        string strControl;
        string strHeader;
        string strID;
        string strValue;
        string strName;
        /// <summary>
        /// Set by the "NAMEDESC♠" branch and read by SaveNameandData, so it must be filled before
        /// that method runs; [0] is the name and [1] the description.
        /// </summary>
        string[] formData;
        /// <summary>
        /// Read once per page instance and passed to every clsSQLDBOperation created below.
        /// </summary>
        string ConString = EvlaVia.Common.GetConnStr();
        /// <summary>
        /// QRCode and the next four strings are public and stay empty unless the "Share##" branch
        /// fills them for the share window.
        /// </summary>
        public string QRCode = string.Empty;
        public string PublicLink = string.Empty;
        public string HtmlLinkCode = string.Empty;
        public string HtmlButtonCode = string.Empty;
        public string JSCode = string.Empty;
        /// <summary>
        /// Shared by the Share and Options branches; the other branches create their own local
        /// clseForms.
        /// </summary>
        EvlaVia.clseForms eforms;
        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before controls load, so resource strings such as eFormResources.A15 and number and date
        /// formats follow it; passing false ignores the machine user's overrides of that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Runs before Page_Load and stops the request early: a missing "AppSetting" session entry
        /// means no signed-in settings, and a missing create-form right means no access to this
        /// page.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            if (HttpContext.Current.Session["AppSetting"] == null)
            {
                // Writing a cookie of the same name with an expiry in the past tells the browser
                // to drop it; this is done for this cookie and for the session cookie.
                HttpCookie cookie = new HttpCookie("Melranex");
                try
                {
                    cookie.Expires = DateTime.Now.AddDays(-1);
                    HttpContext.Current.Response.Cookies.Add(cookie);

                    HttpCookie cookie2 = new HttpCookie("ASP.NET_SessionId");
                    cookie2.Expires = DateTime.Now.AddDays(-1);
                    Response.Cookies.Add(cookie2);
                }
                catch (Exception) { }

                // Navigates the parent window rather than this page, so the redirect also works
                // when the page sits inside a frame.
                HttpContext.Current.Response.Write("<script language=\"javascript\"> parent.location.href='../Default.aspx'; </script>");
                // CompleteRequest skips the remaining pipeline events; Response.End throws
                // ThreadAbortException, which is swallowed here.
                HttpContext.Current.ApplicationInstance.CompleteRequest();
                try { HttpContext.Current.Response.End(); } catch (Exception) { }
            }
            else if (!EvlaVia.clsAppSetting.ApplicationSetting.getCREATEFORMright)
            {
                // Reached when settings exist but the user lacks the create-form right; the
                // response is ended without expiring cookies.
                HttpContext.Current.Response.Write("<script language=\"javascript\"> parent.location.href='../Default.aspx'; </script>");
                try { HttpContext.Current.Response.End(); } catch (Exception) { }
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // Evaluates data-binding expressions inside the page head on every request.
            this.Header.DataBind();
            try
            {
                // The first GET only binds the grid and the categories; every command below
                // arrives as a postback argument.
                if (!IsPostBack)
                {
                    BindEFormList();
                    BindCategory();
                }
                else
                {
                    // Branches are tested in order with Contains, so the first prefix found in the
                    // argument decides the action.
                    if (Convert.ToString(Request[postEventArgumentID]).Contains("Edit##"))
                    {
                        if (Session["dtEFormList"] != null)
                        {
                            // Example: "Edit##17##x" becomes "17##x" after the prefix is removed,
                            // then splits on "##" into ["17","x"], so the ID is "17".
                            string eformID = Request[postEventArgumentID].Replace("Edit##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                            EvlaVia.clseForms eForms = new EvlaVia.clseForms();
                            // Edit, Reports, Duplicate, Delete and Options call VerifyUser with 3,
                            // while Share and AllEntry call it with 2.
                            if (eForms.VerifyUser(3, eformID, EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                            {
                                // Encrypted with a fixed key and then URL-encoded so the encrypted
                                // text passes intact through the eid query value.
                                string _eformID = GalbeRio.ModMain.EncryptString(eformID.ToString(), "1m22vvv5");
                                _eformID = HttpUtility.UrlEncode(_eformID);
                                // Passing false does not end the response, so execution continues
                                // and BindEFormList below still runs.
                                Response.Redirect(String.Format("WebForm2.aspx?eid={0}", _eformID), false);   // the designer (WebForm2)
                            }
                            else
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A15 + "')", true);
                        }
                        // Rebinds on every Edit postback, whether or not the session list existed
                        // or the check passed.
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Share##"))
                    {
                        string shareeFormID = Request[postEventArgumentID].Replace("Share##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        // Builds the port suffix for the fallback host. Example: http on 8080
                        // gives ":8080", https on 443 gives "", and http on 80 gives "".
                        string port = HttpContext.Current.Request.Url.Port.ToString();
                        string hostPrefix = HttpContext.Current.Request.Url.Scheme;
                        string portNo;
                        if (port.ToString() != "80" && hostPrefix == "http")
                            portNo = ":" + port.ToString();
                        else if (port != "443" && hostPrefix == "https")
                            portNo = ":" + port.ToString();
                        else
                            portNo = string.Empty;

                        eforms = new EvlaVia.clseForms();
                        if (eforms.VerifyUser(2, shareeFormID, EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                        {
                            string shareeFormID_Ecrypt = GalbeRio.ModMain.EncryptString(shareeFormID.Trim(), "1m22vvv5");
                            shareeFormID_Ecrypt = HttpUtility.UrlEncode(shareeFormID_Ecrypt);
                            
                            string strWebhost = "";
                            DBOperation.clsSQLDBOperation objSQLDBLink = new DBOperation.clsSQLDBOperation(ConString);
                            // A WEBHOST row in SERVERSETTINGS overrides the request's own host;
                            // "-1" or an empty value falls back to a URL built from the current
                            // request.
                            strWebhost = objSQLDBLink.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                            if (strWebhost == "-1" || strWebhost == "" || strWebhost == null)
                            {
                                strWebhost = HttpContext.Current.Request.Url.Scheme + "://" + HttpContext.Current.Request.Url.Host + portNo + HttpContext.Current.Request.ApplicationPath;
                            }
                            else
                            {
                                // A configured host gets a trailing slash so
                                // "eForms/DataCollect.aspx" can be appended directly.
                                strWebhost += "/";
                            }
                            // The plain link, the anchor, the styled button and the iframe script
                            // all point to the same DataCollect URL with the encrypted form ID.
                            PublicLink = strWebhost.ToString() + "eForms/DataCollect.aspx?eid=" + shareeFormID_Ecrypt.ToString() + "";
                            HtmlLinkCode = "<a href=\"" + strWebhost.ToString() + "eForms/DataCollect.aspx?eid=" + shareeFormID_Ecrypt.ToString() + "" + "\" target=\"_blank\"" + ">" + Resources.eFormResources.A20 + "</a>";
                            HtmlButtonCode = "<style>.gray{display:inline-block;background:#d9dce0;background:-webkit-gradient(linear,left top,left bottom,from(#f4f3f3),to(#d9dce0));background: -moz-linear-gradient(top,  #f4f3f3,  #d9dce0);filter:  progid:DXImageTransform.Microsoft.gradient(startColorstr='#f4f3f3', endColorstr='#d9dce0');border: 1px solid #9C9C9C;box-shadow: 0 1px #FEFEFE inset;color: #434343;text-shadow: 1px 1px 0 #FFFFFF;-webkit-border-radius:2px;-moz-border-radius:2px;border-radius:2px;margin-top: 3px;padding: 7px 14px;cursor: pointer;font-family: arial;font-size:13px;}</style>"
+ "<a class=\"gray\" onclick=\"javascript:window.open('" + strWebhost.ToString() + "eForms/DataCollect.aspx?eid=" + shareeFormID_Ecrypt.ToString() + "" + "');\">" + Resources.eFormResources.A20 + "</a>";
                            JSCode = "<script type=\"text/javascript\">document.onreadystatechange = function () {if (document.readyState == \"complete\") {var frame = document.createElement(\"iframe\");frame.id = 'eForm'; frame.frameBorder = '0'; frame.height = '100%';frame.width = '100%';frame.src = '" + strWebhost.ToString() + "eForms/DataCollect.aspx?eid=" + shareeFormID_Ecrypt.ToString() + "';divDisplay.appendChild(frame);}}</script><div id=\"divDisplay\"></div>";


                            
                            string bLink;
                            // The QR bitmap is saved as PNG into memory and emitted as a base64
                            // data URI, so the image needs no separate request; both using blocks
                            // dispose the bitmap and the stream.
                            using (Bitmap barCodeImg = GenerateBarcode(strWebhost, shareeFormID_Ecrypt))
                            using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
                            {
                                barCodeImg.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                                bLink = Convert.ToBase64String(stream.ToArray());
                            }
                            QRCode = "data:image/png;base64," + bLink;
                            // Refreshes only the share UpdatePanel in this partial postback, so
                            // the new QRCode and link strings are rendered before ShowShareWindow
                            // opens the window.
                            upPnlShareCode.Update();
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "ShowShareWindow()", true);
                        }
                        else
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A27 + "')", true);
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("REPORTS##"))
                    {
                        string eformID = Request[postEventArgumentID].Replace("REPORTS##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        EvlaVia.clseForms eForms = new EvlaVia.clseForms();
                        // On failure the return skips the redirect; unlike most other branches,
                        // this one does not rebind the grid.
                        if (!eForms.VerifyUser(3, eformID, EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A15 + "')", true);
                            return;
                        }
                        string _eformID = GalbeRio.ModMain.EncryptString(eformID.ToString(), "1m22vvv5");
                        _eformID = HttpUtility.UrlEncode(_eformID);
                        Response.Redirect(String.Format("Reports.aspx?eid={0}", _eformID), false);
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Duplicate##"))
                    {
                        if (Session["dtEFormList"] != null)
                        {
                            string eformID = Request[postEventArgumentID].Replace("Duplicate##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                            EvlaVia.clseForms eForms = new EvlaVia.clseForms();
                            // Duplicating needs both form access and the create-form right checked
                            // in Page_Init.
                            if (eForms.VerifyUser(3, eformID, EvlaVia.clsAppSetting.ApplicationSetting.UserID) && EvlaVia.clsAppSetting.ApplicationSetting.getCREATEFORMright)
                            {
                                CreateCopy(eformID);
                                // Reloads this page after the copy, so the new form appears in a
                                // fresh list.
                                Response.Redirect("eFormHome.aspx", false);   // the forms list
                            }
                            else
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A27 + "')", true);
                        }
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("SUBMITFORM♠♠"))
                    {
                        // The ID is the second "♠♠" field. Example: "SUBMITFORM♠♠42" splits into
                        // ["SUBMITFORM","42"], so [1] is "42".
                        string eformID = Request[postEventArgumentID].Replace("SUBMITEFORM♠♠", "").Split(new string[] { "♠♠" }, StringSplitOptions.None)[1];
                        // Stores the plain ID under a per-form key before the ID is replaced with
                        // its encrypted form for the client-side OpenURL call.
                        Session["EditEFormID_" + eformID] = eformID;
                        eformID = GalbeRio.ModMain.EncryptString(eformID.ToString(), "1m22vvv5");
                        eformID = HttpUtility.UrlEncode(eformID);
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "OpenURL('" + eformID + "')", true);
                        // Clears any stored captcha value before the form is opened.
                        Session["Captcha"] = null;
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Delete##"))
                    {
                        string eformID = Request[postEventArgumentID].Replace("Delete##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        EvlaVia.clseForms eForms = new EvlaVia.clseForms();
                        if (!eForms.VerifyUser(3, eformID, EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A15 + "')", true);
                        }
                        else
                        {
                            // Deletion only runs after the level-3 check; the redirect then
                            // reloads the list page.
                            DeleteEFormData(eformID);
                            Response.Redirect("eFormHome.aspx", false);   // the forms list
                        }
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("AllEntry##"))
                    {
                        if (Session["dtEFormList"] != null)
                        {
                            // Example: "AllEntry##12♠ANALYTICS" splits into ["12","ANALYTICS"]; a
                            // second value other than "Submission" or "ANALYTICS" causes no
                            // redirect and only rebinds the grid.
                            string[] aEntry = Request[postEventArgumentID].Replace("AllEntry##", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                            EvlaVia.clseForms eForms = new EvlaVia.clseForms();
                            if (eForms.VerifyUser(2, aEntry[0].ToString(), EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                            {
                                aEntry[0] = GalbeRio.ModMain.EncryptString(aEntry[0].ToString(), "1m22vvv5");
                                aEntry[0] = HttpUtility.UrlEncode(aEntry[0]);
                                if (aEntry[1] == "Submission")
                                {
                                    Response.Redirect(String.Format("Submission.aspx?eid={0}", aEntry[0]), false);
                                }
                                else if (aEntry[1] == "ANALYTICS")
                                {
                                    Response.Redirect(String.Format("Analytics.aspx?eid={0}", aEntry[0]), false);
                                }
                            }
                            else
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A27 + "')", true);
                        }
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("NAMEDESC♠"))
                    {
                        formData = Request[postEventArgumentID].Replace("NAMEDESC♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        // A positive count from WEBEFORM_CHECKNAMES means the name is already
                        // taken, so message A22 is shown; otherwise a new form is saved in mode 0
                        // and the user is sent to the designer.
                        if (CheckForParameters("EFORM", formData[0].ToString()) > 0)
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A22 + "')", true);
                        }
                        else
                        {
                            SaveNameandData(0);
                        }
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("CATEGORY♠♠"))
                    {
                        // [0] is the category name and [1] the value passed as MODE; deleteMode 0
                        // here saves the category and 1 in the next branch deletes it.
                        string[] catDetail = Request[postEventArgumentID].Replace("CATEGORY♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        UpdateCategory(catDetail[0].ToString(), catDetail[1].ToString(), 0);
                        BindCategory();
                        // Reselects the saved category by its text after rebinding; if no item has
                        // that text, FindByText returns null and the resulting exception ends up
                        // in the catch below.
                        idCat_DropDown.Items.FindByText(catDetail[0].ToString()).Selected = true;
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DELETECAT♠♠"))
                    {
                        string[] catDetail = Request[postEventArgumentID].Replace("DELETECAT♠♠", "").Split(new string[] { "♠" }, StringSplitOptions.None);
                        UpdateCategory(catDetail[0].ToString(), catDetail[1].ToString(), 1);
                        BindCategory();
                        BindEFormList();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Options♠♠"))
                    {

                        // Seven "♠♠" fields: [0]–[5] are parallel lists of control attributes and
                        // [6] is the form ID, which is checked before anything is stored.
                        string[] eformData = Request[postEventArgumentID].Replace("Options♠♠", "").Split(new string[] { "♠♠" }, StringSplitOptions.None);
                        string eformID = eformData[6];
                        eforms = new EvlaVia.clseForms();
                        if (!eforms.VerifyUser(3, eformID, EvlaVia.clsAppSetting.ApplicationSetting.UserID))
                        {
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A15 + "')", true);
                            return;
                        }
                        strControl = eformData[0].ToString();
                        strHeader = eformData[1].ToString();
                        strID = eformData[2].ToString();
                        strValue = eformData[3].ToString();
                        strName = eformData[4].ToString();
                        strText = eformData[5].ToString();
                        DataTable dt = new DataTable();

                        dt.Columns.Add("Control", System.Type.GetType("System.String"));
                        dt.Columns.Add("Header", System.Type.GetType("System.String"));
                        dt.Columns.Add("ID", System.Type.GetType("System.String"));
                        dt.Columns.Add("Value", System.Type.GetType("System.String"));
                        dt.Columns.Add("Name", System.Type.GetType("System.String"));
                        dt.Columns.Add("Text", System.Type.GetType("System.String"));

                        // Turns "♥," into "♥" so each list splits on ♥ alone. Example: "a♥,b♥,c"
                        // becomes "a♥b♥c" and then ["a","b","c"].
                        strControl = strControl.Replace("♥,", "♥");
                        strHeader = strHeader.Replace("♥,", "♥");
                        strID = strID.Replace("♥,", "♥");
                        strValue = strValue.Replace("♥,", "♥");
                        strName = strName.Replace("♥,", "♥");
                        strText = strText.Replace("♥,", "♥");

                        string[] c = strControl.Split('♥');
                        string[] h = strHeader.Split('♥');
                        string[] i = strID.Split('♥');
                        string[] v = strValue.Split('♥');
                        string[] n = strName.Split('♥');
                        string[] t = strText.Split('♥');

                        // Loops over the control list and reads the other five lists at the same
                        // index, so each must have at least as many entries; entries with an empty
                        // ID are skipped.
                        for (int j = 0; j <= c.Length - 1; j++)
                        {
                            if (!(i[j] == ""))
                            {
                                DataRow dr = dt.NewRow();
                                dr["Control"] = Convert.ToString(c[j]);
                                dr["Header"] = Convert.ToString(h[j]);
                                dr["ID"] = Convert.ToString(i[j]);
                                dr["Value"] = Convert.ToString(v[j]);
                                dr["Name"] = Convert.ToString(n[j]);
                                dr["Text"] = Convert.ToString(t[j]);
                                dt.Rows.Add(dr);
                            }
                        }

                        // Hands the controls table to Options.aspx through a session key that
                        // includes the plain form ID.
                        Session["dtControls_" + eformID] = dt;
                        eformID = GalbeRio.ModMain.EncryptString(eformID.ToString(), "1m22vvv5");
                        eformID = HttpUtility.UrlEncode(eformID);
                        Response.Redirect(String.Format("Options.aspx?eid={0}", eformID), false);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the branches above, including a split with too few fields, is
                // reported through Error_Display.
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Draws a 150×150 QR code of the same DataCollect URL used by the share strings, with byte
        /// compaction, error correction level H and an automatically chosen version. The caller
        /// owns the returned bitmap, and the control is disposed once it has been drawn.
        /// </summary>
        private Bitmap GenerateBarcode(string HostName, string Encrypted)
        {

            BarCodeControl barcode = new BarCodeControl();// Create barcodecontrol object
            barcode.Size = new Size(150, 150);
            barcode.AutoModule = true;
            barcode.Text = HostName + "eForms/DataCollect.aspx?eid=" + Encrypted + "";
            barcode.ShowText = false;
            DevExpress.XtraPrinting.BarCode.QRCodeGenerator qrCodeGenerator = new DevExpress.XtraPrinting.BarCode.QRCodeGenerator();// Set the symboology to QR Code.
            barcode.Symbology = qrCodeGenerator; qrCodeGenerator.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte;// Set the options for the QR Code
            qrCodeGenerator.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.H;
            qrCodeGenerator.Version = QRCodeVersion.AutoVersion;

            Bitmap barcodeBMP = new Bitmap(barcode.Width, barcode.Height);
            barcode.DrawToBitmap(barcodeBMP, barcode.ClientRectangle);
            barcode.Dispose();
            return barcodeBMP;
        }

        /// <summary>
        /// Reads categories from the same stored procedure that saves them, using MODE -1 and an
        /// empty name, and binds CATEGORYNAME as the text and CATEGORYID as the value.
        /// </summary>
        private void BindCategory()
        {
            try
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList parList = new ArrayList();
                ArrayList valList = new ArrayList();
                parList.Add("MODE");
                valList.Add(-1);
                parList.Add("DELETEMODE");
                valList.Add(0);
                parList.Add("CATEGORYNAME");
                valList.Add("");
                DataTable objDataTable = objSQLDB.storeProcedureDataTable("WEBEFORM_SAVECATEGORY", parList, valList);
                idCat_DropDown.DataSource = objDataTable;
                idCat_DropDown.DataTextField = "CATEGORYNAME";
                idCat_DropDown.DataValueField = "CATEGORYID";
                idCat_DropDown.DataBind();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// cID travels in the MODE parameter and deleteMode picks save (0) or delete (1); the
        /// returned row count is not used.
        /// </summary>
        private void UpdateCategory(string cName, string cID, int deleteMode)
        {
            DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
            ArrayList parList = new ArrayList();
            ArrayList valList = new ArrayList();
            parList.Add("MODE");
            valList.Add(cID);
            parList.Add("DELETEMODE");
            valList.Add(deleteMode);
            parList.Add("CATEGORYNAME");
            valList.Add(cName);
            int _result = objSQLDB.storeProcedureNonQuery("WEBEFORM_SAVECATEGORY", parList, valList);
        }

        /// <summary>
        /// Returns the stored procedure's result as a number that callers treat as a match count; a
        /// result outside the Int16 range throws OverflowException.
        /// </summary>
        private int CheckForParameters(string parName, string parValue)
        {
            DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
            ArrayList parList = new ArrayList();
            ArrayList valList = new ArrayList();
            parList.Add("NAME");
            valList.Add(parName);
            parList.Add("VALUE");
            valList.Add(parValue);
            return Convert.ToInt16(objSQLDB.storeProcedureNonQuery("WEBEFORM_CHECKNAMES", parList, valList));
        }

        /// <summary>
        /// Inserts a form record through WEBEFORM_SAVEDELETEENTRY and opens the designer for it.
        /// The direction values match ParameterDirection: Input (1) and Output (2), so EFORMID is
        /// returned in retVal[0] and becomes the new form's ID.
        /// </summary>
        private void SaveNameandData(int mode)
        {
            try
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList parList = new ArrayList();
                ArrayList valList = new ArrayList();
                ArrayList direction = new ArrayList();
                ArrayList sqlType = new ArrayList();
                ArrayList size = new ArrayList();
                ArrayList retVal = new ArrayList();
                parList.Add("MODE");
                valList.Add(mode);
                direction.Add(1);
                sqlType.Add(SqlDbType.Int);
                size.Add(1);
                parList.Add("EFORMID");
                valList.Add("");
                direction.Add(2);
                sqlType.Add(SqlDbType.VarChar);
                size.Add(10);
                parList.Add("NAME");
                valList.Add(formData[0]);
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(100);
                parList.Add("DESC");
                valList.Add(formData[1]);
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(100);
                parList.Add("OWNER");
                valList.Add(EvlaVia.clsAppSetting.ApplicationSetting.UserID);
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(50);

                parList.Add("CATEGORYID");
                // A dropdown value of "-1" stores the form without a category (DBNull).
                if (idCat_DropDown.Value.ToString() != "-1")
                {
                    valList.Add(idCat_DropDown.Value);
                }
                else
                {
                    valList.Add(DBNull.Value);

                }
                direction.Add(1);
                sqlType.Add(SqlDbType.Int);
                size.Add(10);
                int _result = 0;
                _result = objSQLDB.storeProcedureNonQuery("WEBEFORM_SAVEDELETEENTRY", parList, valList, direction, ref retVal, sqlType, size);
                sqlType.Clear();
                size.Clear();
                direction.Clear();
                parList.Clear();
                valList.Clear();

                // The ID produced by the procedure is encrypted and passed to the designer; an
                // empty retVal would throw here and be reported by the catch.
                string _eformID = GalbeRio.ModMain.EncryptString(retVal[0].ToString(), "1m22vvv5");
                _eformID = HttpUtility.UrlEncode(_eformID);
                Response.Redirect(String.Format("WebForm2.aspx?eid={0}", _eformID), false);   // the designer (WebForm2)
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Calls the same procedure as SaveNameandData with MODE 1 and the given form ID; only the
        /// mode and ID matter here, while the other parameters carry fixed values and the current
        /// category.
        /// </summary>
        private void DeleteEFormData(string eformID)
        {
            try
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList parList = new ArrayList();
                ArrayList valList = new ArrayList();
                ArrayList direction = new ArrayList();
                ArrayList sqlType = new ArrayList();
                ArrayList size = new ArrayList();
                ArrayList retVal = new ArrayList();
                parList.Add("MODE");
                valList.Add(1);
                direction.Add(1);
                sqlType.Add(SqlDbType.Int);
                size.Add(1);
                parList.Add("EFORMID");
                valList.Add(eformID);
                direction.Add(1);
                sqlType.Add(SqlDbType.VarChar);
                size.Add(10);
                parList.Add("NAME");
                valList.Add("");
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(100);
                parList.Add("DESC");
                valList.Add("");
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(100);
                parList.Add("OWNER");
                valList.Add("Admin");
                direction.Add(1);
                sqlType.Add(SqlDbType.NVarChar);
                size.Add(50);
                parList.Add("CATEGORYID");
                valList.Add(idCat_DropDown.Value);
                direction.Add(1);
                sqlType.Add(SqlDbType.Int);
                size.Add(10);
                int _result = 0;
                _result = objSQLDB.storeProcedureNonQuery("WEBEFORM_SAVEDELETEENTRY", parList, valList, direction, ref retVal, sqlType, size);
                sqlType.Clear();
                size.Clear();
                direction.Clear();
                parList.Clear();
                valList.Clear();
                // Rebinds and refreshes the container panel in case the response is rendered in
                // place rather than redirected.
                BindEFormList();
                idNewForm_Container.Update();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Copies the form through WEBEFORM_CREATECOPY under the current user's ID, then rebinds
        /// the list and refreshes the container panel.
        /// </summary>
        private void CreateCopy(string eFormID)
        {
            try
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList parList = new ArrayList();
                ArrayList valList = new ArrayList();
                ArrayList direction = new ArrayList();
                ArrayList sqlType = new ArrayList();
                ArrayList size = new ArrayList();
                ArrayList retVal = new ArrayList();
                parList.Add("EFORMID");
                valList.Add(eFormID);
                direction.Add(1);
                sqlType.Add(SqlDbType.VarChar);
                size.Add(10);
                parList.Add("OWNERID");
                valList.Add(EvlaVia.clsAppSetting.ApplicationSetting.UserID);
                direction.Add(1);
                sqlType.Add(SqlDbType.Char);
                size.Add(10);
                int _result = 0;
                _result = objSQLDB.storeProcedureNonQuery("WEBEFORM_CREATECOPY", parList, valList, direction, ref retVal, sqlType, size);
                sqlType.Clear();
                size.Clear();
                direction.Clear();
                parList.Clear();
                valList.Clear();
                BindEFormList();
                idNewForm_Container.Update();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Loads the current user's forms with MODE 0 and caches the table in
        /// Session["dtEFormList"], the key the grid handler, GetdtControls and the master page
        /// read.
        /// </summary>
        private void BindEFormList()
        {
            try
            {
                DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList parList = new ArrayList();
                ArrayList valList = new ArrayList();
                parList.Add("MODE");
                valList.Add(0);
                parList.Add("EFORMID");
                valList.Add("");
                parList.Add("USERID");
                valList.Add(EvlaVia.clsAppSetting.ApplicationSetting.UserID);
                DataTable objDataTable = objSQLDB.storeProcedureDataTable("WEBEFORM_GETEFORMLIST", parList, valList);
                Session["dtEFormList"] = objDataTable;
                idGrid_Form.DataSource = objDataTable;
                idGrid_Form.DataBind();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Supplies the cached table whenever the grid binds, so the grid can rebind on later
        /// requests without querying again; if the cache is empty, the existing data source is
        /// kept.
        /// </summary>
        protected void idGrid_Form_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView gridView = (ASPxGridView)sender;
            if (Session["dtEFormList"] != null)
            {
                gridView.DataSource = (DataTable)Session["dtEFormList"];
            }
        }

        /// <summary>
        /// A static page method that script can call with session access, returning the
        /// HTML-decoded FORMDATA of the first cached row whose EFORMID matches.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetdtControls(string EformID)
        {
            string result = "";
            try
            {
                // Doubles single quotes for the Select filter. Example: O'1 becomes 'O''1'. A null
                // ID is treated as empty.
                DataRow[] rows = ((DataTable)HttpContext.Current.Session["dtEFormList"]).Select("EFORMID='" + (EformID ?? "").Replace("'", "''") + "'");
                // If there is no matching row or no cached list, the exception is caught and an
                // empty string is returned.
                result = HttpContext.Current.Server.HtmlDecode(rows[0]["FORMDATA"].ToString());
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
            return result;
        }
    }
}
