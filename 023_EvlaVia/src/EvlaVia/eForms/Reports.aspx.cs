/*
 * Handles the eForms reports page: on first load it fills a report grid and two form dropdowns.
 * The grid shows all reports, or only those for the form whose id arrives encrypted in the eid
 * query value. On postbacks it reads a command string from the request field named by
 * postEventArgumentID and dispatches on its marker: list by form, create, edit, delete, duplicate,
 * view or share. Create and edit redirect to ReportDesigner.aspx, while view and share point to
 * ReportView.aspx, each carrying the report id encrypted and URL-encoded. ReportList keeps the
 * last loaded table in ViewState, which both the grid's DataBinding handler and the new-report
 * name check read.
 */
namespace EvlaVia.eForms
{
    using System;
    using System.Collections;
    using System.Data;
    using System.IO;
    using System.Web;
    using System.Web.UI;
    using System.Drawing;
    using DBOperation = DBOperation.clsSQLDBOperation;
    using DevExpress.Web;
    using DevExpress.XtraPrinting.BarCode;
    using Common = EvlaVia.Common;

    public partial class Reports : Page
    {
        /// <summary>
        /// Each DBOperation created in this class is built from this value, which is read once per
        /// page instance.
        /// </summary>
        private readonly string ConString = Common.GetConnStr();
        /// <summary>
        /// ReportName and ReportDetail are set only in the NEWREPORT branch, from the posted
        /// command, before the name check and the save.
        /// </summary>
        private string ReportName = "";
        private string ReportDetail = "";
        private string UserID = "";
        /// <summary>
        /// These hold the results of the Share command; on every other request they stay null, and
        /// QRCode stays empty.
        /// </summary>
        public string PublicLink;
        public string HtmlLinkCode;
        public string HtmlButtonCode;
        public string JSCode;
        public string QRCode = string.Empty;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    string eformid = "";
                    if (Request.QueryString["eid"] != null)
                    {
                        // The decrypted eid is the filter for ReportList in mode 1, and it is also
                        // used below to preselect the matching entry in cmbForms.
                        eformid = GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["eid"], "").ToString();
                        ReportList(eformid, 1);
                    }
                    else
                    {
                        ReportList("", 0);
                    }
                    EFormList();
                    // When eid is absent eformid stays empty, so FindByValue("") matches no entry
                    // unless a form id is empty, because the blank entry inserted by EFormList has
                    // the value "0".
                    System.Web.UI.WebControls.ListItem item = cmbForms.Items.FindByValue(eformid);
                    
                    if (item != null)
                    {
                        item.Selected = true;
                    }

                    // Forces the update panel to refresh with the newly bound grid.
                    idReport_UpdPanel.Update();
                }
                else
                {
                    // Commands are told apart with Contains, tested in this order, and the first
                    // marker found wins. Markers are case-sensitive, so "Edit♠♠" and "Share##"
                    // must arrive exactly in that case. Fields after the marker are split on ♠.
                    if (Convert.ToString(Request[postEventArgumentID]).Contains("GETREPORTS♠♠"))
                    {
                        string[] STR = Request[postEventArgumentID].Replace("GETREPORTS♠♠", "").Split('♠');
                        // A first field of "0", the blank dropdown value, reloads every report in
                        // mode 0. Any other value is passed as the filter with mode 1; for
                        // example, "GETREPORTS♠♠12" passes "12".
                        if (STR[0] == "0")
                        {
                            ReportList("", 0);
                        }
                        else
                        {
                            ReportList(STR[0], 1);
                        }
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("NEWREPORT♠♠"))
                    {
                        // Expects the name and then the detail: "NEWREPORT♠♠Sales♠Monthly totals"
                        // gives ReportName "Sales" and ReportDetail "Monthly totals".
                        string[] STR = Request[postEventArgumentID].Replace("NEWREPORT♠♠", "").Split('♠');
                        if (STR.Length > 0)
                        {
                            ReportName = STR[0];
                            ReportDetail = STR[1];

                            UserID = clsAppSetting.ApplicationSetting.UserID;
                            clseForms ClseForm = new clseForms();
                            DataTable ReportNameAvailable = new DataTable();
                            // The check below only sees the table stored by the last ReportList
                            // call; when ViewState holds nothing, the empty table skips the check.
                            if (ViewState["dtReportList"] != null)
                                ReportNameAvailable = (DataTable)ViewState["dtReportList"];

                            if (ReportNameAvailable.Rows.Count > 0)
                            {
                                for (int i = 0; i < ReportNameAvailable.Rows.Count; i++)
                                {
                                    // A clash needs the same form id as the selected idFormName
                                    // entry and the same trimmed name. For example, " Sales " on
                                    // form 12 matches an existing "Sales" row of form 12, shows
                                    // resource A48 through showValidationMessage, and returns
                                    // before saving.
                                    if (idFormName.Items[idFormName.SelectedIndex].Value == ReportNameAvailable.Rows[i]["EFORMID"].ToString() && ReportName.Trim() == ReportNameAvailable.Rows[i]["REPORTNAME"].ToString().Trim())
                                    {
                                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showValidationMessage('" + Resources.eFormResources.A48 + "')", true);
                                        return;
                                    }
                                }
                            }

                            // Mode 0 with an empty report id saves a new report for the chosen
                            // form; a non-empty result is taken as the new report's id.
                            string RESULT = ClseForm.SaveReports(0, "", idFormName.Value.ToString(), ReportName, "", "", "", "", "", "", "", "", "", ReportDetail, "");

                            if (RESULT != "")
                            {
                                string id = HttpUtility.UrlEncode(Common.EncryptString(RESULT.Trim(), "1m22vvv5"));
                                // Passing false lets the response finish instead of aborting the
                                // thread, so the redirect does not land in the catch below.
                                Response.Redirect(string.Format("ReportDesigner.aspx?id={0}", id), false);
                            }
                        }
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Edit♠♠"))
                    {

                        // Only the first field is used: it is trimmed, encrypted with the same key
                        // as the other links, and URL-encoded so the cipher text survives the
                        // query string.
                        string id = HttpUtility.UrlEncode(Common.EncryptString(Request[postEventArgumentID].Replace("Edit♠♠", "").Split('♠')[0].ToString().Trim(), "1m22vvv5"));
                        Response.Redirect(string.Format("ReportDesigner.aspx?id={0}", id), false);
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DELETE♠♠"))
                    {

                        string[] STR = Request[postEventArgumentID].Replace("DELETE♠♠", "").Split('♠');
                        clseForms ClseForm = new clseForms();
                        // Mode 1 with just the report id deletes it. The grid then reloads every
                        // report in mode 0, dropping any form filter that was shown.
                        ClseForm.SaveReports(1, STR[0], "", "", "", "", "", "", "", "", "", "", "", "", "");
                        ReportList("", 0);
                        idReport_UpdPanel.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("DUPLICATE♠♠"))
                    {

                        string[] STR = Request[postEventArgumentID].Replace("DUPLICATE♠♠", "").Split('♠');
                        clseForms ClseForm = new clseForms();
                        // The copy is made by clseForms.CreateReportCopy, and the grid then
                        // reloads every report in mode 0.
                        ClseForm.CreateReportCopy(STR[0]);
                        ReportList("", 0);
                        idReport_UpdPanel.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("VIEWREPORT♠♠"))
                    {

                        string id = HttpUtility.UrlEncode(Common.EncryptString(Request[postEventArgumentID].Replace("VIEWREPORT♠♠", "").Split('♠')[0].ToString().Trim(), "1m22vvv5"));
                        // The report opens in a new browser window through a startup script rather
                        // than a redirect, so this page stays where it is.
                        ScriptManager.RegisterStartupScript(this.Page, typeof(Page), "OpenWindow", "window.open('ReportView.aspx?id=" + id + "');", true);
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("Share##"))
                    {
                        // Share uses "##" after its marker instead of "♠♠"; the report id is the
                        // text before the first ♠.
                        string ReportID = Request[postEventArgumentID].Replace("Share##", "").Split('♠')[0];

                        string webPort = HttpContext.Current.Request.Url.Port.ToString();
                        string webProtocol = HttpContext.Current.Request.Url.Scheme;
                        string webHostname;

                        // A port suffix is added only when the port is not the scheme's default.
                        // For example, https on 8443 gives ":8443", while http on 80 or https on
                        // 443 gives an empty suffix.
                        if (webPort.ToString() != "80" && webProtocol == "http")
                            webHostname = ":" + webPort.ToString();
                        else if (webPort != "443" && webProtocol == "https")
                            webHostname = ":" + webPort.ToString();
                        else
                            webHostname = string.Empty;

                        string id = HttpUtility.UrlEncode(Common.EncryptString(ReportID.Trim(), "1m22vvv5"));
                        string webpage = "";
                        // A WEBHOST row in SERVERSETTINGS overrides the request's own address. A
                        // value of "-1" or an empty value falls back to the scheme, host, port
                        // suffix and application path of the current request.
                        webpage = new DBOperation(ConString).cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                        if (webpage == "-1" || webpage == "" || webpage == null)
                        {
                            webpage = System.Web.HttpContext.Current.Request.Url.Scheme + "://" + System.Web.HttpContext.Current.Request.Url.Host + webHostname + HttpContext.Current.Request.ApplicationPath;
                        }
                        else
                        {
                            // The stored host gets a trailing slash so the eForms path can be
                            // appended directly.
                            webpage = webpage + "/";
                        }

                        // All four share forms point to the same URL: a plain link, an anchor, a
                        // styled button that opens a new window, and a script that loads the
                        // report into an iframe inside divDisplay once the document is complete.
                        PublicLink = webpage + @"eForms/ReportView.aspx?id=" + id;
                        HtmlLinkCode = "<a href=\"" + webpage + @"eForms/ReportView.aspx?id=" + id + "\" target=\"_blank\">" + Resources.eFormResources.A47 + "</a>";
                        HtmlButtonCode = "<style>.gray{display:inline-block;background:#d9dce0;background:-webkit-gradient(linear,left top,left bottom,from(#f4f3f3),to(#d9dce0));background: -moz-linear-gradient(top,  #f4f3f3,  #d9dce0);filter:  progid:DXImageTransform.Microsoft.gradient(startColorstr='#f4f3f3', endColorstr='#d9dce0');border: 1px solid #9C9C9C;box-shadow: 0 1px #FEFEFE inset;color: #434343;text-shadow: 1px 1px 0 #FFFFFF;-webkit-border-radius:2px;-moz-border-radius:2px;border-radius:2px;margin-top: 3px;padding: 7px 14px;cursor: pointer;font-family: arial;font-size:13px;}</style><a class=\"gray\" onclick=\"javascript:window.open('" + webpage + "eForms/ReportView.aspx?id=" + id + "');\">" + Resources.eFormResources.A47 + "</a>";
                        JSCode = @"<script type=""text/javascript"">document.onreadystatechange = function () {" +
                       @"if (document.readyState == ""complete"") {" +
                       @"var frame = document.createElement(""iframe"");" +
                       @"frame.id = 'eForm'; " +
                       @"frame.frameBorder = '0'; " +
                       @"frame.height = '100%';" +
                       @"frame.width = '100%';" +
                       @"frame.src = '" + webpage + @"eForms/ReportView.aspx?id=" + id + @"';" +
                       @"divDisplay.appendChild(frame);}}</script>" +
                       @"<div id=""divDisplay""></div>";

                        byte[] byteImage;
                        // GenerateBarcode encodes that same URL. The using blocks dispose both the
                        // bitmap and the stream once the PNG bytes are copied out.
                        using (var barCode = GenerateBarcode(webpage, id))
                        using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
                        {
                            barCode.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                            byteImage = stream.ToArray();
                        }
                        string Result = Convert.ToBase64String(byteImage);
                        // The PNG is embedded as a base64 data URI, so no image file or extra
                        // request is needed.
                        QRCode = "data:image/png;base64," + Result;
                        upPnlShareCode.Update();
                        // Refreshes the share panel with the new values, then opens the share
                        // window on the client.
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "ShowShareWindow()", true);

                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the commands goes to Common.Error_Display instead of
                // propagating.
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Loads eForms through WEBEFORM_GETEFORMLIST with MODE 0, an empty EFORMID and the current
        /// user id. It binds the same table to idFormName and cmbForms, with NAME as text and
        /// EFORMID as value, and inserts a blank first entry valued "0" in each. With no rows,
        /// neither list is bound.
        /// </summary>
        private void EFormList()
        {
            try
            {
                DBOperation ObjDBWindows = new DBOperation(ConString);
                ArrayList ALPName = new ArrayList();
                ArrayList ALPValue = new ArrayList();
                ALPName.Add("MODE");
                ALPValue.Add(0);
                ALPName.Add("EFORMID");
                ALPValue.Add("");
                ALPName.Add("USERID");
                ALPValue.Add(clsAppSetting.ApplicationSetting.UserID);
                DataTable dtEFormList = ObjDBWindows.storeProcedureDataTable("WEBEFORM_GETEFORMLIST", ALPName, ALPValue, null);
                if (dtEFormList.Rows.Count > 0)
                {
                    System.Web.UI.WebControls.ListItem item = new System.Web.UI.WebControls.ListItem("", "0", true);
                    idFormName.DataSource = dtEFormList;
                    idFormName.DataTextField = "NAME";
                    idFormName.DataValueField = "EFORMID";
                    idFormName.DataBind();
                    idFormName.Items.Insert(0, item);

                    cmbForms.DataSource = dtEFormList;
                    cmbForms.DataTextField = "NAME";
                    cmbForms.DataValueField = "EFORMID";
                    cmbForms.DataBind();
                    cmbForms.Items.Insert(0, item);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Fetches reports through clseForms.GetReports (mode 0 for all, mode 1 with a filter
        /// value) and binds them to idGrid_Report. It keeps the table in ViewState for the
        /// DataBinding handler and the new-report name check.
        /// </summary>
        private void ReportList(string REPORTID = "", int MODE = 0)
        {
            try
            {
                // The ViewState entry is cleared first, so an empty or failed fetch leaves no
                // stale table for those readers.
                ViewState["dtReportList"] = null;
                DBOperation ObjDBWindows = new DBOperation(ConString);
                clseForms ClseFrom = new clseForms();
                DataTable dtReportList = new DataTable();
                dtReportList = ClseFrom.GetReports(REPORTID, MODE);

                if (dtReportList.Rows.Count > 0)
                {
                    idGrid_Report.DataSource = dtReportList;
                    idGrid_Report.DataBind();
                    ViewState["dtReportList"] = dtReportList;
                }
                else
                {
                    // With no rows the grid is bound to null and shows empty.
                    idGrid_Report.DataSource = null;
                    idGrid_Report.DataBind();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Whenever the grid binds, its source is reset to the table saved in ViewState, so a
        /// rebind on a later request uses the last loaded list. With nothing saved, the current
        /// source is left unchanged.
        /// </summary>
        protected void idGrid_Report_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView ASPxGridView1 = (ASPxGridView)sender;

            if (ViewState["dtReportList"] != null)
            {
                ASPxGridView1.DataSource = ViewState["dtReportList"];
            }
        }
        /// <summary>
        /// Returns a 150 by 150 bitmap of a QR code for HostName followed by the report view path
        /// and the encrypted id; the caller owns the bitmap and disposes it.
        /// </summary>
        private System.Drawing.Bitmap GenerateBarcode(string HostName, string Encrypted)
        {
            DevExpress.XtraEditors.BarCodeControl bCodeControl = new DevExpress.XtraEditors.BarCodeControl();
            bCodeControl.Size = new System.Drawing.Size(150, 150);
            bCodeControl.AutoModule = true;
            bCodeControl.Text = HostName + "eForms/ReportView.aspx?id=" + Encrypted;
            bCodeControl.ShowText = false;
            DevExpress.XtraPrinting.BarCode.QRCodeGenerator generator = new DevExpress.XtraPrinting.BarCode.QRCodeGenerator();
            bCodeControl.Symbology = generator;
            // Byte compaction covers every character of a URL, level H is the highest QR error
            // correction level, and AutoVersion lets the generator pick the symbol size from the
            // text length.
            generator.CompactionMode = QRCodeCompactionMode.Byte;
            generator.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.H;
            generator.Version = QRCodeVersion.AutoVersion;
            System.Drawing.Bitmap cImage = new System.Drawing.Bitmap(bCodeControl.Width, bCodeControl.Height);
            // The control is drawn onto the bitmap and then disposed here, since only the image
            // leaves this method.
            bCodeControl.DrawToBitmap(cImage, bCodeControl.ClientRectangle);
            bCodeControl.Dispose();
            return cImage;
        }
    }
}
