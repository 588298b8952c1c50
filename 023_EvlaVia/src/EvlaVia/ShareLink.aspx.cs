/*
 * Lists and serves the documents behind a share token taken from the query string. A token is
 * either a share link that sharedlogin has accepted for this session, or a public SHARELINK row
 * that names a root file or folder. The first load checks the link's expiry and password and fills
 * the grid. Later postbacks are told apart by the keyword in the event argument: they browse
 * folders, download one file, or download a zip. Export buttons rebind the table saved in
 * ViewState, and the preview callback loads one file into a matching viewer. The token, the grid
 * table, the preview kind and the preview stream are kept in ViewState and Session between
 * requests, so the first load must run before any other handler.
 */
using System;
using System.Web;
using System.IO;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using DevExpress.Web;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class ShareLink : System.Web.UI.Page
    {
        /// <summary>
        /// Database wrapper that each postback branch creates anew. bindGridData queries through
        /// whichever instance was opened last, and FileDetails replaces it with its own instance
        /// and disposes that one.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Folder or file ID that bindGridData sends as the FID parameter, so it must be set before
        /// bindGridData is called.
        /// </summary>
        string FFid;
        string strSize;
        string fileName;
        DateTime dtExpire;
        /// <summary>
        /// Parallel lists of stored-procedure parameter names and values, paired by position.
        /// </summary>
        ArrayList arrParam, arrValue;
        /// <summary>
        /// Grid table that ShowSharedDocuments or bindGridData builds, then binds to GrdMain and
        /// stores in ViewState.
        /// </summary>
        DataTable dtTable;
        DataRow dr;
        string Ext;
        /// <summary>
        /// Created with each page instance, so it starts empty on every request.
        /// </summary>
        private Hashtable htTabCollection = new Hashtable();

        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before the base call. Passing false for user override makes dates and numbers follow
        /// that culture's defaults, not the server account's settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Callback requests rebuild the page, so the viewer that cbpdf_Callback chose must get its
        /// size and data again here. Each size is the client size in the xlsSize hidden field minus
        /// a fixed margin: with xlsHeight 800, the PDF viewer gets 735 px and the spreadsheet
        /// viewer 752 px.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            this.RegisterPostBackControl();

            if (this.IsCallback)
            {
                // doctype and PdfFile are written by cbpdf_Callback. Without them, a callback
                // leaves the viewers unchanged.
                if (Session["doctype"] != null)
                {
                    switch ((EvlaVia.ViewerType)Session["doctype"])
                    {
                        case ViewerType.PDF:
                            if (Session["PdfFile"] != null)
                            {
                                gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 65);
                                gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                                gdviewer1.GdData = (MemoryStream)Session["PdfFile"];
                            }
                            break;
                        case ViewerType.RTF:
                            rtfviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 33);
                            rtfviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 7);
                            break;
                        case ViewerType.SpreadSheet:
                            xlsviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 48);
                            xlsviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                            break;
                        // The email reader sets only its height. Its content comes again from the
                        // session stream together with the previewed file name.
                        case ViewerType.Email:
                            dvemailreader1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 220);
                            if (Session["PdfFile"] != null)
                            {
                                dvemailreader1.LoadRtfData((MemoryStream)Session["PdfFile"], (string)Session["PREV_FILENAME"]);
                            }

                            break;
                    }
                }
            }

        }

        /// <summary>
        /// Makes btnExpPdf send a full postback rather than an async one, so the exporter can write
        /// the file to the response. The cast expects the page to contain a control named
        /// ScriptManager1.
        /// </summary>
        private void RegisterPostBackControl()
        {
            ScriptManager parentMaster = (ScriptManager)this.Page.FindControl("ScriptManager1");
            parentMaster.RegisterPostBackControl(btnExpPdf);
        }

        /// <summary>
        /// Doubles each apostrophe so the value can sit inside a single-quoted SQL literal, for
        /// example O'Neil becomes O''Neil. Null becomes an empty string.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? string.Empty : value.Replace("'", "''");
        }

        /// <summary>
        /// The first load validates the token and shows the root. On postback, the __EVENTARGUMENT
        /// value is matched against keywords in a fixed order, and the first keyword it contains
        /// decides the action.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // Keeps the token in ViewState so later postbacks and callbacks use the same
                    // token even without the query string.
                    this.ViewState["tokenId"] = Request.QueryString["TokenID"];
                    // Share-link tokens are handled entirely by ShowSharedDocuments. Only public
                    // tokens continue to the SHARELINK checks.
                    if (ShowSharedDocuments())
                    {
                        return;
                    }
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    // COUNT(EXPIREDT) counts only non-null values, so the expiry date is read and
                    // cast only when the row exists and has a date.
                    if (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(EXPIREDT) FROM SHARELINK WHERE TOKENID='" + EscapeSql(this.ViewState["tokenId"].ToString()) + "'", false)) > 0)
                    {
                        dtExpire = (DateTime)objDB.cmdExecuteScalar("SELECT EXPIREDT FROM SHARELINK WHERE TOKENID='" + EscapeSql(this.ViewState["tokenId"].ToString()) + "'", false);
                        // Compares dates only. A link whose expiry date is today is still shown,
                        // and one whose date was yesterday gives a negative result and shows the
                        // expired label.
                        if (DateTime.Compare(dtExpire.Date, DateTime.Now.Date) < 0)
                        {
                            lblExpire.ClientVisible = true;
                            return;
                        }
                    }

                    // For a password-protected link, the page asks for the password on the client
                    // and stops. The grid is filled later by the ShowGrid postback, which InShare
                    // lets through only once the session holds the "@@" + token flag.
                    if ((bool)objDB.cmdExecuteScalar("SELECT SETPWD FROM SHARELINK WHERE TOKENID='" + EscapeSql(this.ViewState["tokenId"].ToString()) + "'", false))
                    {
                        Page.ClientScript.RegisterStartupScript(this.GetType(), "Alert", "promptPassword();", true);
                        return;
                    }
                    // The link's root ID is also kept in hndFFID, which the Up branch falls back
                    // to when a folder has no parent row.
                    FFid = (string)objDB.cmdExecuteScalar("SELECT FFID FROM SHARELINK WHERE TOKENID = '" + EscapeSql(this.ViewState["tokenId"].ToString()) + "'", false);
                    hndFFID.Value = FFid;

                    // Mode 7 is used for the root listing here and in ShowGrid. Mode 8 is used
                    // when expanding a folder.
                    bindGridData(7);

                    GrdMain.DataSource = dtTable;
                    GrdMain.DataBind();
                    // -1 leaves no row focused after the rebind.
                    GrdMain.FocusedRowIndex = -1;


                    // The export handlers read this table back, so exports show the root listing,
                    // not a folder that was expanded later.
                    this.ViewState["dtSharedTable"] = dtTable;
                }
                else
                {
                    if ((Request[postEventArgumentID]).ToString().Contains("DownloadZipFile"))
                    {
                        // SharedDownload refuses or records the download first, and the files are
                        // written only when it returns true.
                        if (SharedDownload()) ZipAllFiles();
                        // Refreshes the update panel and then registers the script that hides the
                        // client loading panel.
                        UPMain.Update();
                        HideLoadingPanel();
                    }
                    else if ((Request[postEventArgumentID]).ToString().Contains("DownloadSingleFile"))
                    {
                        if (SharedDownload()) DownloadSingleFile();
                        UPMain.Update();
                        HideLoadingPanel();
                    }
                    else if ((Request[postEventArgumentID]).ToString().Contains("ShowGrid"))
                    {
                        // Runs after the password prompt. It reads the root again and checks
                        // access through InShare before listing anything.
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        FFid = (string)objDB.cmdExecuteScalar("SELECT FFID FROM SHARELINK WHERE TOKENID = '" + EscapeSql(this.ViewState["tokenId"].ToString()) + "'", false);
                        if (!InShare(FFid))
                        {
                            return;
                        }
                        hndFFID.Value = FFid;

                        bindGridData(7);

                        GrdMain.DataSource = dtTable;
                        GrdMain.DataBind();
                        GrdMain.FocusedRowIndex = -1;
                        HideLoadingPanel();

                        this.ViewState["dtSharedTable"] = dtTable;
                    }
                    else if ((Request[postEventArgumentID]).ToString().Contains("ExpandGrid"))
                    {
                        // The argument reads "ExpandGrid##<id>##...". Removing the prefix and
                        // splitting on "##" puts the ID first, so "ExpandGrid##A1##B" gives {"A1",
                        // "B"}.
                        string[] Splitid = (Request[postEventArgumentID]).Replace("ExpandGrid##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        FFid = Splitid[0];
                        // Access is checked before a connection is opened, so an ID outside the
                        // share returns with no grid change.
                        if (!InShare(FFid))
                        {
                            return;
                        }
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        // The expanded listing is not saved to dtSharedTable.
                        bindGridData(8);
                        GrdMain.DataSource = dtTable;
                        GrdMain.DataBind();
                        GrdMain.FocusedRowIndex = -1;
                    }
                    else if ((Request[postEventArgumentID]).ToString().Contains("Up"))
                    {
                        // The argument reads "Up##<id>##<mode>". The mode is accepted only as "7"
                        // or "8", so Convert.ToInt16 never sees other text.
                        string[] Splitid = (Request[postEventArgumentID]).Replace("Up##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        FFid = Splitid[0];
                        if (!InShare(FFid) || (Splitid[1] != "7" && Splitid[1] != "8"))
                        {
                            return;
                        }
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        bindGridData(Convert.ToInt16(Splitid[1].ToString()));

                        // When FOLDERSTRUCTURE holds a FOLDERHEADER for this ID, it goes to
                        // hdnUpdateFFID. Otherwise the root ID from hndFFID is used.
                        if (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(FOLDERHEADER) FROM FOLDERSTRUCTURE WHERE FOLDERID='" + EscapeSql(FFid) + "'", false)) != 0)
                        {
                            hdnUpdateFFID.Value = (string)objDB.cmdExecuteScalar("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID='" + EscapeSql(FFid) + "'", false);
                        }
                        else
                        {
                            hdnUpdateFFID.Value = hndFFID.Value;
                        }

                        GrdMain.DataSource = dtTable;
                        GrdMain.DataBind();
                        GrdMain.FocusedRowIndex = -1;

                    }
                }
            }

            catch (Exception ex1)
            {
                // Any failure in loading or dispatch is passed to Common.Error_Display, and the
                // request goes on.
                Common.Error_Display(ex1);
            }

        }

        /// <summary>The share link (SHARE_LINKS) sharedlogin accepted for this session: null for a public link (SHARELINK).</summary>
        private JalraVex.MelranexSharedLink.ShareLink AcceptedShareLink()
        {
            // Both session entries are written elsewhere: "@@" + token must be exactly "Y", and
            // the entry under the token itself must hold the ShareLink. In any other case the
            // method returns null.
            string token = Convert.ToString(this.ViewState["tokenId"]);
            return (Session["@@" + token] as string) == "Y" ? Session[token] as JalraVex.MelranexSharedLink.ShareLink : null;
        }

        /// <summary>Whether the page may list or preview item ID: one of the documents of the share link sharedlogin
        /// accepted, or a public link's file or folder or what lies in that folder, while the link is open as the first
        /// load opens it (not past its expiry date; its password given on Password.aspx when it has one).</summary>
        private bool InShare(string id)
        {
            // Share links are checked against their list of documents. Public links are checked
            // against the SHARELINK row and the folder tree under its root.
            string token = Convert.ToString(this.ViewState["tokenId"]);
            JalraVex.MelranexSharedLink.ShareLink sh = AcceptedShareLink();
            if (sh != null)
            {
                // Looks for an exact FILEID match among the link's documents.
                return sh.GetSharedDocuments().Select("FILEID = '" + EscapeSql(id) + "'").Length > 0;
            }
            DataTable link = Common.Query("SELECT FFID, SETPWD, EXPIREDT FROM SHARELINK WHERE TOKENID = @p0", token);
            // Access is refused when there is no row, when the date is past (a null EXPIREDT never
            // expires), or when a password is set but the session flag is not "Y".
            if (link.Rows.Count == 0 || (link.Rows[0]["EXPIREDT"] != DBNull.Value && DateTime.Compare(((DateTime)link.Rows[0]["EXPIREDT"]).Date, DateTime.Now.Date) < 0)
                || ((bool)link.Rows[0]["SETPWD"] && (Session["@@" + token] as string) != "Y"))
            {
                return false;
            }
            // @p1 is used twice. It matches when the ID is itself one of the folder IDs from
            // GETSUBFOLDERSID(root), or when its CONTAINER row names such a folder as its
            // FOLDERID.
            return Convert.ToInt32(Common.Query("SELECT COUNT(*) FROM DBO.GETSUBFOLDERSID(@p0) WHERE FID = @p1 OR FID = (SELECT FOLDERID FROM CONTAINER WHERE FILEID = @p1)", link.Rows[0]["FFID"], id).Rows[0][0]) > 0;
        }

        /// <summary>A share link's token: its documents once sharedlogin accepted the visitor, else its entry page
        /// (or, past its expiry, the expired label). False for a public link's token.</summary>
        private bool ShowSharedDocuments()
        {
            // The return value tells Page_Load whether the token was handled here (true) or must
            // go through the public-link checks (false).
            JalraVex.MelranexSharedLink.ShareLink sh = AcceptedShareLink();
            if (sh == null)
            {
                string token = Convert.ToString(this.ViewState["tokenId"]);
                // The shared module's connection string is set only when it is still null, before
                // the ShareLink constructor runs.
                if (JalraVex.mainmodule.ConnectionString == null)
                {
                    JalraVex.mainmodule.ConnectionString = Common.GetConnStr();
                }
                sh = new JalraVex.MelranexSharedLink.ShareLink(token);
                // A null TOKENID means the token is not a share link, so Page_Load goes on with
                // the public path.
                if (sh.TOKENID == null)
                {
                    return false;
                }
                // Expiry is enforced only when the EXPIRY flag is set, and only by date, as in
                // Page_Load.
                if (sh.EXPIRY && DateTime.Compare(sh.EXPIRYDATE.Value.Date, DateTime.Now.Date) < 0)
                {
                    lblExpire.ClientVisible = true;
                }
                else
                {
                    // false keeps the thread from aborting. Returning true below stops Page_Load
                    // before it does any more.
                    Response.Redirect("sharedlogin.aspx?tokenid=" + HttpUtility.UrlEncode(token), false);
                }
                return true;
            }
            dtTable = GridTable();
            foreach (DataRow row in sh.GetSharedDocuments().Rows)
            {
                dr = dtTable.NewRow();
                dr["ID"] = row["FILEID"];
                dr["NAME"] = row["FILENAME"];
                // Bytes are turned into whole KB with a floor of 1. For example, 3500 bytes is
                // 3.42, which rounds to "3 KB", and 300 bytes rounds to 0 and is raised to "1 KB".
                dr["DISPLAY SIZE"] = Math.Max(1, Convert.ToInt32(Convert.ToDouble(row["FILESIZE"]) / 1024)).ToString() + " KB";
                Ext = Path.GetExtension(row["FILENAME"].ToString()).TrimStart('.').ToUpper();
                // Uses the icon named after the upper-case extension when that image exists,
                // otherwise Others.png. DESCRIPTION stays empty for these rows.
                dr["ICON"] = File.Exists(Server.MapPath("images\\Folder\\" + Ext + ".png")) ? "images\\Folder\\" + Ext + ".png" : "images\\Folder\\Others.png";
                dtTable.Rows.Add(dr);
            }
            GrdMain.DataSource = dtTable;
            GrdMain.DataBind();
            GrdMain.FocusedRowIndex = -1;
            this.ViewState["dtSharedTable"] = dtTable;
            // Hides the download button when the link disables downloads. SharedDownload checks
            // the same flag on the server.
            btnDownload.ClientVisible = !sh.DISABLEDOWNLOAD;
            return true;
        }

        /// <summary>A share link's download: refused where the link disables downloads, else each selected file is
        /// recorded in the link's history (with the recipient sharedlogin remembered). True for a public link.</summary>
        private bool SharedDownload()
        {
            // A public link is neither restricted nor logged here.
            JalraVex.MelranexSharedLink.ShareLink sh = AcceptedShareLink();
            if (sh == null)
            {
                return true;
            }
            if (sh.DISABLEDOWNLOAD)
            {
                return false;
            }
            // Recipient details come from the PUBLICSHARE cookie keys ENAME, EMAIL and COMP.
            // Without the cookie, those history fields are left unset.
            HttpCookie recipient = Request.Cookies["PUBLICSHARE"];
            // Writes one history row per selected grid ID. This happens before any file is
            // written, so a download that fails later still has its rows.
            foreach (object id in GrdMain.GetSelectedFieldValues("ID"))
            {
                JalraVex.MelranexSharedLink.SharedHistory history = new JalraVex.MelranexSharedLink.SharedHistory();
                history.TOKENID = sh.TOKENID;
                history.FILEID = id.ToString();
                history.IPADDRESS = Request.UserHostAddress;
                history.TTYPE = JalraVex.MelranexSharedLink.SharedHistory.TranType.Download;
                if (recipient != null)
                {
                    history.RECIPIENT = recipient["ENAME"];
                    history.EMAIL = recipient["EMAIL"];
                    history.COMPANY = recipient["COMP"];
                }
                history.AddShareLinkHistory(ref history);
            }
            return true;
        }

        /// <summary>
        /// Registers a client script that hides the _lpShared loading panel. Registration errors
        /// are reported, not thrown.
        /// </summary>
        private void HideLoadingPanel()
        {
            try
            {
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "_lpShared.Hide();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Column names must match what the other methods fill and what GetSelectedFieldValues
        /// reads ("ID", "NAME"). ICON is typed as object because bindGridData first copies raw
        /// extension or icon values into it and then replaces them with image paths.
        /// </summary>
        public DataTable GridTable()
        {
            DataTable dt = new DataTable();
            try
            {
                DataColumn[] Cols =
                    {
                        new DataColumn("ID",Type.GetType("System.String")),
                        new DataColumn("NAME",Type.GetType("System.String")),
                        new DataColumn("DESCRIPTION",Type.GetType("System.String")),
                        new DataColumn("DISPLAY SIZE",Type.GetType("System.String")),
                        new DataColumn("ICON",Type.GetType("System.Object"))
                    };
                dt.Columns.AddRange(Cols);
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
            return dt;
        }

        /// <summary>
        /// Needs objDB open and FFid set before the call. mode goes to INTID, UID is fixed, VIEW is
        /// 0, and the STARTNO/ENDNO bounds are sent as DBNull.
        /// </summary>
        public void bindGridData(int mode)
        {
            try
            {
                arrParam = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FID");
                arrParam.Add("UID");
                arrParam.Add("VIEW");
                arrParam.Add("STARTNO");
                arrParam.Add("ENDNO");
                arrValue = new ArrayList();
                arrValue.Add(mode);
                arrValue.Add(FFid);
                arrValue.Add("UR0001");
                arrValue.Add(0);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);

                // The table is replaced on every call, so on a failure dtTable holds only the rows
                // added before the exception.
                dtTable = new DataTable();
                dtTable = GridTable();

                DataSet ds = new DataSet();
                ds = objDB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue, null, null, null, null);
                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    dr = dtTable.NewRow();
                    dr["ID"] = ds.Tables[0].Rows[i]["FFID"];
                    dr["NAME"] = ds.Tables[0].Rows[i]["FNAME"];
                    dr["DESCRIPTION"] = ds.Tables[0].Rows[i]["FDESC"];
                    dr["DISPLAY SIZE"] = ds.Tables[0].Rows[i]["FSIZE"];
                    // IDs starting with "FL" take their icon from DOCUMENTEXTENSION and get their
                    // size turned into KB. All other rows take ICONID and keep FSIZE as returned.
                    if (ds.Tables[0].Rows[i]["FFID"].ToString().StartsWith("FL"))
                    {
                        dr["ICON"] = ds.Tables[0].Rows[i]["DOCUMENTEXTENSION"];
                    }
                    else
                    {
                        dr["ICON"] = ds.Tables[0].Rows[i]["ICONID"];
                    }
                    // The row is added before its icon and size are finalised. dr still points to
                    // the added row, so the later assignments change the table.
                    dtTable.Rows.Add(dr);

                    if (ds.Tables[0].Rows[i]["FFID"].ToString().StartsWith("FL"))
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ds.Tables[0].Rows[i]["DOCUMENTEXTENSION"] + ".png")))
                        {
                            dr["ICON"] = "images\\Folder\\" + ds.Tables[0].Rows[i]["DOCUMENTEXTENSION"] + ".png";
                        }
                        else
                        {
                            dr["ICON"] = "images\\Folder\\Others.png";
                        }

                        strSize = ds.Tables[0].Rows[i]["FSIZE"].ToString();
                        // Convert.ToInt32 rounds half to even: 1536 bytes is 1.5, which becomes "2
                        // KB". 400 bytes becomes "0 KB" and is shown as "1 KB".
                        strSize = Convert.ToInt32((Convert.ToDouble(strSize) / 1024)).ToString() + " KB";
                        if (strSize == "0 KB")
                        {
                            dr["DISPLAY SIZE"] = "1 KB";
                        }
                        else
                        {
                            dr["DISPLAY SIZE"] = strSize;
                        }
                    }
                    else if (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(FOLDERHEADER) FROM FOLDERSTRUCTURE WHERE FOLDERID='" + ds.Tables[0].Rows[i]["FFID"].ToString() + "'", false)) == 0)
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ds.Tables[0].Rows[i]["ICONID"] + ".png")))
                        {
                            dr["ICON"] = "images\\Folder\\" + ds.Tables[0].Rows[i]["ICONID"] + ".png";
                        }
                        else
                        {
                            dr["ICON"] = "images\\Folder\\2.png";
                        }
                    }
                    else
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ds.Tables[0].Rows[i]["ICONID"] + ".png")))
                        {
                            dr["ICON"] = "images\\Folder\\" + ds.Tables[0].Rows[i]["ICONID"] + ".png";
                        }
                        else
                        {
                            dr["ICON"] = "images\\Folder\\1.png";
                        }
                    }
                }
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        /// <summary>
        /// Each export rebinds the grid from the table saved on first load or ShowGrid, then lets
        /// gvExport write the file under the name Shared_Export.
        /// </summary>
        protected void btnExpPdf_Click(object sender, EventArgs e)
        {
            try
            {
                GrdMain.DataSource = (DataTable)this.ViewState["dtSharedTable"];
                GrdMain.DataBind();
                gvExport.WritePdfToResponse("Shared_Export");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        protected void btnExpXls_Click(object sender, EventArgs e)
        {
            try
            {

                GrdMain.DataSource = (DataTable)this.ViewState["dtSharedTable"];
                GrdMain.DataBind();
                gvExport.WriteXlsToResponse("Shared_Export");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        protected void btnExpXlsx_Click(object sender, EventArgs e)
        {
            try
            {
                GrdMain.DataSource = (DataTable)this.ViewState["dtSharedTable"];
                GrdMain.DataBind();
                gvExport.WriteXlsxToResponse("Shared_Export");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        protected void btnExpRtf_Click(object sender, EventArgs e)
        {
            try
            {
                GrdMain.DataSource = (DataTable)this.ViewState["dtSharedTable"];
                GrdMain.DataBind();

                gvExport.WriteRtfToResponse("Shared_Export");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        protected void btnExpCsv_Click(object sender, EventArgs e)
        {
            try
            {
                // Only the CSV export clears the response buffer before writing.
                Response.Clear();
                GrdMain.DataSource = (DataTable)this.ViewState["dtSharedTable"];
                GrdMain.DataBind();
                gvExport.WriteCsvToResponse("Shared_Export");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        /// <summary>
        /// Writes each selected file's stored bytes into a new folder under Temp and passes the
        /// last written path to the client DownloadZip script. When nothing is written, the path is
        /// an empty string.
        /// </summary>
        private void DownloadSingleFile()
        {
            try
            {
                // A new GUID folder per request keeps two requests that download the same file
                // name from overwriting each other.
                string strGuid = Guid.NewGuid().ToString() + "/";
                Directory.CreateDirectory(Server.MapPath("Temp/" + strGuid));
                string path = "";

                List<Object> sList = GrdMain.GetSelectedFieldValues("ID");
                foreach (Object s in sList)
                {
                    DataTable dtData = this.FileDetails(s.ToString());
                    if (dtData.Rows.Count > 0)
                    {
                        byte[] bytdata = (byte[])dtData.Rows[0]["DOCUMENT"];

                        path = Server.MapPath("Temp/" + strGuid + "/" + dtData.Rows[0]["FILENAME"]);
                        FileStream fStream = new FileStream(path, FileMode.Create);
                        fStream.Seek(0, SeekOrigin.Begin);
                        fStream.Write(bytdata, 0, bytdata.Length);
                        fStream.Close();
                    }
                }

                // Encodes the physical path for a JavaScript string literal, then replaces '&'
                // with '♠', the same substitution ZipAllFiles makes.
                string strFullFile = HttpUtility.JavaScriptStringEncode(path);
                strFullFile = strFullFile.Replace("&", "♠");
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "DownloadZip('" + strFullFile + "');", true);
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        /// <summary>
        /// Writes the selected files to a GUID temp folder, reads them back into a zip in that
        /// folder, deletes the loose copies, and passes the zip path to the client.
        /// </summary>
        private void ZipAllFiles()
        {
            ICSharpCode.SharpZipLib.Zip.ZipOutputStream strm = null;
            try
            {
                string ZipfileName = string.Empty;
                // The zip name is the resource text plus today's short date with '/' replaced by
                // '_', so its format follows the current culture.
                ZipfileName = Resources.Resource.App_Download + "_" + DateTime.Today.ToShortDateString().Replace("/", "_");



                byte[] buffer = new byte[4096];
                string strGuid = Guid.NewGuid().ToString() + "/";
                Directory.CreateDirectory(Server.MapPath("Temp/" + strGuid));
                string path = Server.MapPath("Temp/" + strGuid + ZipfileName + ".zip");
                strm = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(path));

                string filename = string.Empty;
                int size = 0;

                string fileNamePath = "";
                ArrayList ArrFinalFileNameList = new ArrayList();

                // The first loop writes files named by their stored FILENAME. The second loop
                // opens them by the grid's NAME values, so the two must match or File.OpenRead
                // throws.
                List<Object> sList = GrdMain.GetSelectedFieldValues("ID");
                foreach (Object s in sList)
                {
                    DataTable dtData = this.FileDetails(s.ToString());
                    if (dtData.Rows.Count > 0)
                    {
                        byte[] bytdata = (byte[])dtData.Rows[0]["DOCUMENT"];
                        fileNamePath = Server.MapPath("Temp/" + strGuid + dtData.Rows[0]["FILENAME"]);
                        FileStream fStream = new FileStream(fileNamePath, FileMode.Create);
                        fStream.Seek(0, SeekOrigin.Begin);
                        fStream.Write(bytdata, 0, bytdata.Length);
                        fStream.Close();
                        ArrFinalFileNameList.Add(fileNamePath);
                    }
                }



                List<Object> sLists = GrdMain.GetSelectedFieldValues("NAME");
                foreach (Object s in sLists)
                {
                    filename = Server.MapPath("Temp/" + strGuid + s.ToString());
                    fileName = s.ToString();

                    ICSharpCode.SharpZipLib.Zip.ZipEntry entry = new ICSharpCode.SharpZipLib.Zip.ZipEntry(fileName);

                    strm.PutNextEntry(entry);
                    FileStream fs = File.OpenRead(filename);
                    try
                    {
                        // The last Read returns 0, and writing 0 bytes ends the copy without
                        // adding to the entry.
                        do
                        {
                            size = fs.Read(buffer, 0, buffer.Length);
                            strm.Write(buffer, 0, size);
                        }
                        while (size > 0);
                    }
                    finally
                    {
                        if (fs != null)
                        {
                            ((IDisposable)fs).Dispose();
                        }
                    }
                }
                // When the zip stream length is 0, the user gets message A367 and no download
                // starts.
                if (strm.Length == 0)
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A367);
                    return;
                }
                // Finish writes the zip's central directory. It must come before Close, or the
                // archive cannot be read.
                strm.Finish();
                strm.Close();


                // Only the loose copies are deleted. The zip stays in the temp folder for the
                // client to fetch.
                foreach (string file in ArrFinalFileNameList)
                {
                    if (File.Exists(file))
                    {
                        File.Delete(file);
                    }
                }



                string strFullFile = path.Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "'");
                strFullFile = strFullFile.Replace("&", "♠");
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "DownloadZip('" + strFullFile + "');", true);
            }
            catch (Exception ex1)
            {
                // Closes the zip on failure and ignores any error from that close, so the original
                // exception is the one reported.
                if (strm != null)
                {
                    try { strm.Close(); }
                    catch (Exception) { }
                }
                Common.Error_Display(ex1);
            }
        }

        /// <summary>
        /// A 15-character ID is looked up in FILEVERSION and joined to the CONTAINER row whose
        /// FILEID equals its first 10 characters. Any other ID is read straight from CONTAINER.
        /// Both queries return FILENAME and DOCUMENT, and the method returns null on error.
        /// </summary>
        protected DataTable FileDetails(string FileID)
        {
            try
            {

                // Replaces the shared objDB field, and the finally block closes and disposes it,
                // so objDB is not usable after this call.
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                if (FileID.Length == 15)
                {
                    return objDB.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + EscapeSql(FileID.Substring(0, 15)) + "'");

                }
                return objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + EscapeSql(FileID) + "'");
            }
            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
                return null;
            }
            finally
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
        }

        /// <summary>
        /// Switches the download button image: the zip icon when more than one row is selected, the
        /// single-file icon otherwise.
        /// </summary>
        protected void callbackDocNotes_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                if (GrdMain.Selection.Count > 1)
                {
                    btnDownload.ImageUrl = "~/images/Share/download-zip.png";
                }
                else
                {
                    btnDownload.ImageUrl = "~/images/Share/down-blue.png";
                }
            }

            catch (Exception ex1)
            {
                Common.Error_Display(ex1);
            }
        }

        /// <summary>
        /// The parameter is either RESIZERIGHTPANEL, which shows the viewer kind saved in Session
        /// again, or "id||filename||flag", which loads that file into the viewer for its extension.
        /// </summary>
        protected void cbpdf_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                ViewerType docType = ViewerType.Unknown;
                if (e.Parameter.Contains("RESIZERIGHTPANEL"))
                {
                    if (Session["doctype"] != null)
                        docType = (ViewerType)Session["doctype"];

                    switch ((int)docType)
                    {
                        case (int)ViewerType.PDF:
                            gdviewer1.Visible = true;
                            break;
                        case (int)ViewerType.RTF:
                            rtfviewer1.Visible = true;
                            break;
                        case (int)ViewerType.SpreadSheet:
                            xlsviewer1.Visible = true;
                            break;
                        case (int)ViewerType.Email:
                            dvemailreader1.Visible = true;
                            break;
                    }

                    return;
                }


                // Preview is shown only when one row is selected.
                if (GrdMain.Selection.Count > 1)
                {
                    SetNoPreview();
                    return;
                }
                string[] strSpliter = e.Parameter.Split(new string[] { "||" }, StringSplitOptions.None);
                string file = strSpliter[0] + strSpliter[1];
                string destDir = HttpContext.Current.Server.MapPath("Upload");
                string destPath = destDir + @"\" + file;

                // IDs starting with "FD", or flag "F", get no preview.
                if (strSpliter[0].StartsWith("FD") || strSpliter[2] == "F")
                {
                    SetNoPreview();
                    return;
                }

                // For a .LNK file, the viewer kind comes from the extension before ".lnk":
                // "report.pdf.lnk" gives ".pdf".
                if (file.ToUpper(Common.getculture()).EndsWith(".LNK"))
                {
                    docType = Common.CanOpenbyDevExpress(Path.GetExtension(Path.GetFileNameWithoutExtension(file)));
                }
                else
                {
                    docType = Common.CanOpenbyDevExpress(Path.GetExtension(file));
                }

                // Stored before the Unknown check so that Page_Init on later callbacks sees the
                // latest kind, including Unknown.
                Session["doctype"] = docType;

                if ((int)docType == (int)ViewerType.Unknown)
                {
                    SetNoPreview();
                    return;
                }
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // The file is loaded only when it exists and InShare admits the ID. Otherwise the
                // preview is cleared.
                if (Common.IsFileFolderExist(strSpliter[0]) && InShare(strSpliter[0]))
                {
                    if (strSpliter[1].ToUpper(Common.getculture()).EndsWith(".LNK"))
                    {
                        // A link item is replaced by the CONTAINER ID in its LINKTO column, and
                        // its name loses ".lnk", so the target's data and extension are used.
                        strSpliter[0] = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + EscapeSql(strSpliter[0]) + "'", false).ToString();
                        strSpliter[1] = Path.GetFileNameWithoutExtension(strSpliter[1]);
                    }
                    Classes.clsFileStream FilesStreamClass = new Classes.clsFileStream(strSpliter[0]);

                    switch ((int)docType)
                    {
                        case (int)ViewerType.PDF:
                            gdviewer1.Visible = true;
                            xlsviewer1.Visible = false;
                            rtfviewer1.Visible = false;
                            dvemailreader1.Visible = false;

                            gdviewer1.dvHeight = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 65);
                            gdviewer1.dvWidth = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);

                            gdviewer1.GdData = FilesStreamClass.FileMemoryStream;
                            // The stream is kept in Session so Page_Init can load it into the
                            // viewer again on later callbacks.
                            Session["PdfFile"] = gdviewer1.GdData;
                            break;
                        case (int)ViewerType.RTF:
                            gdviewer1.Visible = false;
                            xlsviewer1.Visible = false;
                            rtfviewer1.Visible = true;
                            dvemailreader1.Visible = false;

                            rtfviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 33);
                            rtfviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 7);

                            // The import format follows the extension. DOC is first converted to
                            // RTF in memory and the stream rewound, and text-like files load as
                            // plain text. An extension not listed loads nothing.
                            switch (Path.GetExtension(strSpliter[1]).ToUpper(Common.getculture()))
                            {
                                case ".RTF":
                                    rtfviewer1.LoadRtfData(FilesStreamClass.FileMemoryStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Rtf);
                                    break;
                                case ".DOC":
                                    MemoryStream MsTemp = new MemoryStream();
                                    DevExpress.XtraRichEdit.RichEditDocumentServer reds = new DevExpress.XtraRichEdit.RichEditDocumentServer();
                                    reds.LoadDocument(FilesStreamClass.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                    reds.SaveDocument(MsTemp, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                                    MsTemp.Seek(0, SeekOrigin.Begin);
                                    rtfviewer1.LoadRtfData(MsTemp, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Rtf);
                                    break;
                                case ".DOCX":
                                    rtfviewer1.LoadRtfData(FilesStreamClass.FileMemoryStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Docx);
                                    break;
                                case ".MHT":
                                    rtfviewer1.LoadRtfData(FilesStreamClass.FileMemoryStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Mht);
                                    break;
                                case ".ODT":
                                    rtfviewer1.LoadRtfData(FilesStreamClass.FileMemoryStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Odt);
                                    break;
                                case ".TXT":
                                case ".LOG":
                                case ".INI":
                                case ".SQL":
                                case ".CONFIG":
                                case ".XML":
                                case ".HTML":
                                case ".HTM":
                                    rtfviewer1.LoadRtfData(FilesStreamClass.FileMemoryStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat.Txt);
                                    break;
                            }

                            Session["PdfFile"] = FilesStreamClass.FileMemoryStream;
                            break;
                        case (int)ViewerType.SpreadSheet:
                            gdviewer1.Visible = false;
                            xlsviewer1.Visible = true;
                            rtfviewer1.Visible = false;
                            dvemailreader1.Visible = false;

                            xlsviewer1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 48);
                            xlsviewer1.Width = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);

                            switch (Path.GetExtension(strSpliter[1]).ToUpper(Common.getculture()))
                            {
                                case ".XLS":
                                    xlsviewer1.LoadXLSData(strSpliter[0], FilesStreamClass.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                    break;
                                case ".XLSX":
                                    xlsviewer1.LoadXLSData(strSpliter[0], FilesStreamClass.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                    break;
                                case ".XLSM":
                                    xlsviewer1.LoadXLSData(strSpliter[0], FilesStreamClass.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                                    break;
                                case ".CSV":
                                    xlsviewer1.LoadXLSData(strSpliter[0], FilesStreamClass.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                                    break;
                            }

                            Session["PdfFile"] = FilesStreamClass.FileMemoryStream;
                            break;
                        case (int)ViewerType.Email:
                            gdviewer1.Visible = false;
                            xlsviewer1.Visible = false;
                            rtfviewer1.Visible = false;
                            dvemailreader1.Visible = true;

                            dvemailreader1.Height = System.Web.UI.WebControls.Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - 220);

                            dvemailreader1.LoadRtfData(FilesStreamClass.FileMemoryStream, strSpliter[1]);

                            Session["PdfFile"] = FilesStreamClass.FileMemoryStream;
                            break;
                        case (int)ViewerType.Unknown:
                            SetNoPreview();

                            Session["PdfFile"] = null;
                            break;

                    }

                    // Keeps this request's file stream under its ID.
                    AddHashTable(strSpliter[0], FilesStreamClass);
                }
                else
                {
                    SetNoPreview();
                    return;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // On failure, the session stream and the PDF viewer data are cleared, so Page_Init
                // does not load a file that failed.
                Session["PdfFile"] = null;
                gdviewer1.GdData = null;
            }

        }

        /// <summary>
        /// Hides all four viewers and refreshes the preview update panel so the client sees the
        /// change during a partial update.
        /// </summary>
        private void SetNoPreview()
        {
            try
            {
                gdviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewer1.Visible = false;
                dvemailreader1.Visible = false;
                UPMainPreview.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// htTabCollection is a per-instance field, so on a new request it starts empty and the
        /// loop has nothing to dispose. The ContainsKey check keeps the first object stored for an
        /// ID.
        /// </summary>
        private void AddHashTable(string id, Object obj)
        {
            try
            {
                foreach (DictionaryEntry de in htTabCollection)
                {
                    ((Classes.clsFileStream)htTabCollection[de.Key.ToString()]).Dispose();
                    this.RemoveHashTable(de.Key.ToString());
                }
                if (!htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Add(id, obj);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Removing an ID that is not in the table does nothing.
        /// </summary>
        private void RemoveHashTable(string id)
        {
            try
            {
                if (htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Remove(id);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
}
}
