/*
 * Shows audit events for a file, a folder or the whole store in a DevExpress grid, with filters
 * for user, event type and date range, and exports the result. Page_Load reads the item ID and
 * mode from the query string on first load and stores them in hidden fields. It restores them from
 * those fields on every postback, because the page's fields start over on each request. Mode 0
 * hides the criteria panel and searches at once; mode 1 shows the criteria and binds an initial
 * query until the user searches. A search copies the list selections in DisplayAuditResultData and
 * builds SQL in FillData or in FillContainer and Fill_PermanentDel. The bound table is kept in
 * Session["AuditData"] so later grid callbacks and exports rebind to it.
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
using DBOperation;
using System.IO;
using DevExpress.Data;
using DevExpress.Web;
using System.Threading;
using System.Globalization;
using DevExpress.Utils;
using GalbeRio;

namespace EvlaVia
{
    public partial class AuditTrail : System.Web.UI.Page
    {
        /// <summary>
        /// Runs before the controls are built, so both the formatting culture and the UI culture
        /// come from the LNCulture app setting. These decide which resource strings fill captions
        /// and SQL labels, and how the {0:d} {0:t} time column appears. The false argument makes
        /// the culture use its default settings rather than the server user's overrides.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Database helper created and opened in every Page_Load, so every handler that queries
        /// relies on Page_Load having run earlier in the same request.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Receives the search results; mode 1 replaces it with a new DataSet before filling its
        /// CONTAINER table.
        /// </summary>
        DataSet dsEvents = new DataSet();
        /// <summary>
        /// Item whose audit trail is shown, restored from HDNFFID on postbacks. An empty value
        /// means the mode 1 path filters become '%%' and do not narrow by item.
        /// </summary>
        string FileID = string.Empty;
        /// <summary>
        /// 0 runs the search straight away with the criteria panel hidden, 1 shows the criteria;
        /// read from the query string once and from HDNMODE afterwards.
        /// </summary>
        int mode;
        /// <summary>
        /// Selected user names, rebuilt by DisplayAuditResultData before each search and read by
        /// FillContainer and Fill_PermanentDel.
        /// </summary>
        ArrayList auditUserName = new ArrayList();
        /// <summary>
        /// Selected event codes taken from the event list values, rebuilt and read the same way as
        /// auditUserName.
        /// </summary>
        ArrayList auditEvent = new ArrayList();

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                // A new connection is opened on every request, including postbacks and grid
                // callbacks, because the handlers that run after this all query through objDB.
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                gvEvent.ControlStyle.BackColor = System.Drawing.Color.White;

                // Query-string parameters are read only on the first load; postbacks take the same
                // values from the hidden fields set here.
                if (!this.IsPostBack)
                {
                    // FID must be present, since Trim on a missing parameter throws and the catch
                    // below reports it; a blank FID leaves FileID empty.
                    if (Request["FID"].Trim() != "")
                    {
                        this.FileID = Request["FID"].Trim();
                        HDNFFID.Value = this.FileID;
                    }
                    // Mode must be an integer string; a value other than 0 or 1 still fills both
                    // lists but runs neither the mode 0 search nor InitData.
                    mode = int.Parse(Request["Mode"].Trim());
                    HDNMODE.Value = mode.ToString();
                    if (mode == 1)
                    {
                        // Both "0" and an empty ID fall through to the root location text.
                        if (FileID != "0" && !string.IsNullOrEmpty(FileID))
                        {
                            // For a folder, the GetPath result is split on '>' and its second part
                            // becomes the location text, while FileID keeps the folder's own ID.
                            if (FileID.StartsWith("FD"))
                            {
                               string[] aryData = Common.GetPath(FileID, "N").Split(new string[] { ">" }, StringSplitOptions.None);
                                btnLocation.Text = aryData[1];
                            }
                            else if (FileID.StartsWith("FL"))
                            {
                                // For a file, the trail is scoped to its containing folder. The
                                // first split part is treated as a backslash path and the last
                                // segment of its parent becomes FileID, so X\Y\Z gives Y. The
                                // location text comes the same way from the second part, and
                                // HDNFFID is updated so postbacks use the folder.
                                string[] aryData = Common.GetPath(FileID, "N").Split(new string[] { ">" }, StringSplitOptions.None);
                                FileID = Path.GetFileName(Path.GetDirectoryName(aryData[0]));
                                HDNFFID.Value = FileID;
                                btnLocation.Text = Path.GetFileName(Path.GetDirectoryName(aryData[1]));
                            }
                            else
                            {
                                // Any other ID is cleared, so the later path filters match every
                                // item.
                                FileID = "";
                                HDNFFID.Value = "";
                                this.btnLocation.Text = "Melranex\\";
                            }
                        }
                        else
                        
                            this.btnLocation.Text = "Melranex\\";
                    }
                    // Both lists are filled on the first load in every mode, before mode 0's
                    // search runs.
                    this.FillUsers();
                    this.FillEvent();
                    // Mode 0 hides the criteria and enlarges the grid, then searches immediately;
                    // its query ignores the list selections.
                    if (mode == 0)
                    {
                        rpnlAuditTrail.Visible = false;
                        rpnlGrdEvent.Height = Unit.Pixel(535); 
                        rpnlGrdEvent.ContentHeight = Unit.Pixel(535);
                        gvEvent.Settings.VerticalScrollableHeight = 530;                                            
                        DisplayAuditResultData();
                    }
                    else if (mode == 1)
                    {
                        rpnlAuditTrail.Visible = true;
                        // Mode 1 binds an initial result that stays until the user runs a search.
                        InitData();
                    }
                }
                else
                {
                    // Page fields start empty on each request, so the ID and mode are restored
                    // here for the handlers that run after Page_Load.
                    FileID = HDNFFID.Value;
                    mode = int.Parse(HDNMODE.Value);
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
            finally
            {
                // Runs on success and on failure, so the client's processing window is hidden
                // whenever the page responds.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow();", true);
            }
        }
        /// <summary>
        /// Gives the grid its columns before any search by binding a query limited to FILEID '0',
        /// so only events stored under that ID appear. Unlike the search queries, it joins
        /// USERMASTER with an inner join and shows raw EVENT codes. The grid setup after the bind
        /// mirrors FillData's.
        /// </summary>
        private void InitData()
        {
            try
            {

                string strsql = "SELECT ISNULL(C.FILENAME, F.FOLDERNAME ) FILEFOLDERNAME,U.USERNAME, E.EVENTTIME, E.EVENT ,REMARKS,E.FILEID AS FILEPATH FROM "
                                  + " AUDITEVENT E LEFT OUTER JOIN CONTAINER C ON (C.FILEID = E.FILEID)"
                                  + " LEFT OUTER JOIN FOLDERSTRUCTURE F ON (F.FOLDERID = E.FILEID)  INNER JOIN USERMASTER U ON (U.USERID =E.USERID)"
                                  + " WHERE E.FILEID= '0'";
                
                gvEvent.DataSource = objDB.cmdDataTable(strsql);

                // Saved before DataBind because gvEvent_DataBinding replaces DataSource with this
                // session value during the bind.
                Session["AuditData"]=gvEvent.DataSource;
                gvEvent.DataBind();
                ((GridViewDataDateColumn)gvEvent.Columns["EVENTTIME"]).PropertiesDateEdit.DisplayFormatString = "{0:d} {0:t}";
                // Sorting after the bind shows the newest events first whatever order the query
                // returned.
                gvEvent.SortBy(gvEvent.Columns["EVENTTIME"], DevExpress.Data.ColumnSortOrder.Descending);     
                
                
                gvEvent.Columns["FILEFOLDERNAME"].Caption = Resources.Resource.Audit_Grid_Cap_Fname;
                gvEvent.Columns["USERNAME"].Caption = Resources.Resource.clsGrid_UserName;
                gvEvent.Columns["EVENTTIME"].Caption = Resources.Resource.DateAndTime;
                gvEvent.Columns["EVENT"].Caption = Resources.Resource.Grid_Cap_Event;
                if (mode == 0)
                {
                    gvEvent.Columns["FILEPATH"].Visible = false;
                }
                gvEvent.Columns["FILEPATH"].Caption = Resources.Resource.clsGrid_Cap_Location;
                gvEvent.Columns["REMARKS"].Caption = Resources.Resource.clsGrid_Cap_Remarks;
                gvEvent.Columns["REMARKS"].Visible = false;
                // REMARKS stays in the data but is hidden as a column and shown instead as a
                // preview line under each row.
                gvEvent.PreviewFieldName = "REMARKS";
                gvEvent.Settings.ShowPreview = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Toggling the box resets both dates to now. The editors are enabled on the client only
        /// while it is checked, and the date condition is added to the queries only when it is
        /// checked.
        /// </summary>
        protected void chkDate_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                dtFromDate.Value = DateTime.Now;
                dtToDate.Value = DateTime.Now;
                dtFromDate.ClientEnabled = chkDate.Checked;
                dtToDate.ClientEnabled = chkDate.Checked;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds and binds the result for the current mode, then applies the shared grid setup.
        /// Mode 0 runs one query built here. Mode 1 fills dsEvents through FillContainer and
        /// Fill_PermanentDel.
        /// </summary>
        protected void FillData()
        {
            try
            {
                string strUserName = "", strEvevnt = string.Empty;
                if (mode == 0)
                {
                    // Mode 0 applies no user or event selection. LIKE '%%' matches any non-null
                    // name, so within the first condition only events whose user is in neither
                    // user table are dropped, and strEvevnt stays empty.
                    strUserName = " (U.USERNAME LIKE '%%' OR EU.USERNAME LIKE '%%') ";
                    // The CASE turns stored event codes into localized labels from the resources,
                    // and any unlisted code yields NULL in EVENT. AND binds tighter than OR, so a
                    // row qualifies in three cases: it is on the item itself and passes the user
                    // test, it is on a file whose FOLDERID is the item, or it is on a folder whose
                    // FOLDERHEADER is the item.
                    string strsql = "SELECT ISNULL(C.FILENAME, F.FOLDERNAME ) FILEFOLDERNAME,ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME, E.EVENTTIME,"
                        + "CASE E.EVENT WHEN '2' THEN '" + Resources.Resource.frmAudit_Events_Items1 + "'"
                        + "WHEN '3' THEN '" + Resources.Resource.frmAudit_Events_Items2 + "'"
                        + "WHEN '4' THEN '" + Resources.Resource.frmAudit_Events_Items3 + "'"
                        + "WHEN '5' THEN '" + Resources.Resource.frmAudit_Events_Items4 + "'"
                        + "WHEN '6' THEN '" + Resources.Resource.frmAudit_Events_Items5 + "'"
                        + "WHEN '7' THEN '" + Resources.Resource.frmAudit_Events_Items6 + "'"
                        + "WHEN '8' THEN '" + Resources.Resource.frmAudit_Events_Items7 + "'"
                        + "WHEN '9' THEN '" + Resources.Resource.frmAudit_Events_Items8 + "'"
                        + "WHEN '10' THEN '" + Resources.Resource.frmAudit_Events_Items9 + "'"
                        + "WHEN '11' THEN '" + Resources.Resource.frmAudit_Events_Items10 + "'"
                        + "WHEN '12' THEN '" + Resources.Resource.frmAudit_Events_Items11 + "'"
                        + "WHEN '13' THEN '" + Resources.Resource.frmAudit_Events_Items12 + "'"
                        + "WHEN '14' THEN '" + Resources.Resource.frmAudit_Events_Items13 + "'"
                        + "WHEN '15' THEN '" + Resources.Resource.frmAudit_Events_Items14 + "'"
                        + "WHEN '16' THEN '" + Resources.Resource.frmAudit_Events_Items15 + "'"
                        + "WHEN '17' THEN '" + Resources.Resource.frmAudit_Events_Items16 + "'"
                        + "WHEN '18' THEN '" + Resources.Resource.frmAudit_Events_Items17 + "'"
                        + "WHEN '19' THEN '" + Resources.Resource.frmAudit_Events_Items18 + "'"
                        + "WHEN '20' THEN '" + Resources.Resource.frmAudit_Events_Items19 + "'"
                        + "WHEN '21' THEN '" + Resources.Resource.frmAudit_Events_Items20 + "'"
                        + "WHEN '22' THEN '" + Resources.Resource.frmAudit_Events_Items21 + "'"
                        + "WHEN '23' THEN '" + Resources.Resource.frmAudit_Events_Items22 + "'"
                        + "WHEN '23' THEN '" + Resources.Resource.frmAudit_Events_Items22 + "'"
                        + "WHEN '24' THEN '" + Resources.Resource.frmAudit_Events_Items35 + "'" 
                         + "WHEN '25' THEN '" + Resources.Resource.frmAudit_Events_Items36 + "'" 
                         + "WHEN '26' THEN '" + Resources.Resource.frmAudit_Events_Items37 + "'" 
                         + "WHEN '27' THEN '" + Resources.Resource.frmAudit_Events_Items38 + "'" 
                         + "WHEN '28' THEN '" + Resources.Resource.frmAudit_Events_Items39 + "'" 
                         + "WHEN '29' THEN '" + Resources.Resource.frmAudit_Events_Items40 + "'" 
                        + "WHEN '124' THEN '" + Resources.Resource.frmAudit_Events_Items23 + "'"
                        + "WHEN '125' THEN '" + Resources.Resource.frmAudit_Events_Items24 + "'"
                        + "WHEN '126' THEN '" + Resources.Resource.frmAudit_Events_Items25 + "'"
                        + "WHEN '127' THEN '" + Resources.Resource.frmAudit_Events_Items26 + "'"
                        + "WHEN '128' THEN '" + Resources.Resource.frmAudit_Events_Items27 + "'"
                        + "WHEN '129' THEN '" + Resources.Resource.frmAudit_Events_Items28 + "'"
                        + "WHEN '130' THEN '" + Resources.Resource.frmAudit_Events_Items29 + "'"
                        + "WHEN '131' THEN '" + Resources.Resource.frmAudit_Events_Items30 + "'"
                        + "WHEN '132' THEN '" + Resources.Resource.frmAudit_Events_Items31 + "'"
                        + "WHEN '133' THEN '" + Resources.Resource.frmAudit_Events_Items32 + "'"
                        + "WHEN '134' THEN '" + Resources.Resource.frmAudit_Events_Items33 + "'"
                        + "WHEN '135' THEN '" + Resources.Resource.frmAudit_Events_Items34 + "'"
                        + "WHEN '201' THEN '" + Resources.Resource.frmAudit_Events_Items41 + "'"
                        + "WHEN '202' THEN '" + Resources.Resource.frmAudit_Events_Items42 + "'"
                        + "WHEN '203' THEN '" + Resources.Resource.frmAudit_Events_Items43 + "' END EVENT,REMARKS,"
                        + "DBO.NAMEPATH(E.FILEID, 'X') AS FILEPATH "
                        + "FROM AUDITEVENT E LEFT OUTER JOIN CONTAINER C ON (C.FILEID = E.FILEID)"
                        + " LEFT OUTER JOIN FOLDERSTRUCTURE F ON (F.FOLDERID = E.FILEID)  LEFT OUTER JOIN USERMASTER U ON (U.USERID =E.USERID)"
                        +" LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =E.USERID) WHERE E.FILEID= '" + FileID.Replace("'", "''") + "' AND " + strUserName
                        + strEvevnt + "  OR C.FOLDERID='" + FileID.Replace("'", "''") + "' OR F.FOLDERHEADER='" + FileID.Replace("'", "''") + "'";
                    // Tables[0] is read, so this relies on GENERAL being the first table in
                    // dsEvents.
                    objDB.cmdDataset(strsql, ref dsEvents, "GENERAL");
                    gvEvent.DataSource = dsEvents.Tables[0];
                }
                else if (mode == 1)
                {
                    // A fresh DataSet keeps earlier rows out. Both helpers then write under the
                    // table name CONTAINER, and the grid shows that table after both have run.
                    dsEvents = new DataSet();
                    // Events on live items are fetched first, then those for permanently deleted
                    // items. Each helper builds its filters from auditUserName and auditEvent, so
                    // DisplayAuditResultData must fill those lists first.
                    FillContainer();
                    Fill_PermanentDel();
                    gvEvent.DataSource= dsEvents.Tables["CONTAINER"];
                }
                // Stored before DataBind so gvEvent_DataBinding, which reassigns DataSource from
                // this key, binds the new result.
                Session["AuditData"] = gvEvent.DataSource;
                gvEvent.DataBind();
                ((GridViewDataDateColumn)gvEvent.Columns["EVENTTIME"]).PropertiesDateEdit.DisplayFormatString = "{0:d} {0:t}";
                // The date format and newest-first sort are reapplied after every bind.
                gvEvent.SortBy(gvEvent.Columns["EVENTTIME"], DevExpress.Data.ColumnSortOrder.Descending);
                gvEvent.Columns["FILEFOLDERNAME"].Caption = Resources.Resource.Audit_Grid_Cap_Fname;
                gvEvent.Columns["USERNAME"].Caption = Resources.Resource.clsGrid_UserName;
                gvEvent.Columns["EVENTTIME"].Caption = Resources.Resource.DateAndTime;
                gvEvent.Columns["EVENT"].Caption = Resources.Resource.Grid_Cap_Event;
                // Mode 0 hides the location column; in mode 1 it stays visible with its caption.
                if (mode == 0)
                {
                    gvEvent.Columns["FILEPATH"].Visible = false;
                }
                gvEvent.Columns["FILEPATH"].Caption = Resources.Resource.clsGrid_Cap_Location;
                gvEvent.Columns["REMARKS"].Caption = Resources.Resource.clsGrid_Cap_Remarks;
                gvEvent.Columns["REMARKS"].Visible = false;
                gvEvent.PreviewFieldName = "REMARKS";
                gvEvent.Settings.ShowPreview = true;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Queries audit events for live files and folders under FileID and fills dsEvents's
        /// CONTAINER table, newest events first. It filters by the selected users, the selected
        /// event codes and an optional date range. The name comes from CONTAINER or
        /// FOLDERSTRUCTURE, whichever matches the event's ID, and the user from the internal or
        /// external user table.
        /// </summary>
        protected void FillContainer()
        {
            string strQuery = string.Empty, strEvecnt = string.Empty, strUserdata = string.Empty, strEventValue = string.Empty;
            try
            {

                if (auditUserName != null)
                {
                    if (auditUserName.Count > 0)
                    {
                        // Builds a quoted, comma-separated list with apostrophes doubled, so
                        // selected names ann and o'neil give 'ann','o''neil'.
                        for (int i = 0; i <= auditUserName.Count - 1; i++)
                        {
                            if (i == auditUserName.Count - 1)
                            {
                                strUserdata = string.Format("{0}'{1}'", strUserdata, Convert.ToString(auditUserName[i]).Replace("'", "''"));
                            }
                            else
                            {
                                strUserdata = string.Format("{0}'{1}',", strUserdata, Convert.ToString(auditUserName[i]).Replace("'", "''"));
                            }
                        }
                        // The same list is tested against both user tables, because the query
                        // joins the event's user ID to each of them.
                        strQuery = string.Format(" ( U.USERNAME IN({0}) OR EU.USERNAME IN({1})) ", strUserdata,strUserdata);
                    }
                    else
                    {
                        strUserdata = "";
                        // With nothing selected, LIKE '%%' accepts any non-null name, so only
                        // events whose user is in neither table are excluded.
                        strQuery = string.Format(" (U.USERNAME LIKE '%{0}%' OR EU.USERNAME LIKE '%{1}%') ", strUserdata, strUserdata);
                    }
                }
                else
                {
                    strUserdata = "";
                    strQuery = string.Format(" (U.USERNAME LIKE '%{0}%' OR EU.USERNAME LIKE '%{1}%') ", strUserdata, strUserdata);
                }
                if (auditEvent != null)
                {
                    if (auditEvent.Count > 0)
                    {
                        // Event codes are joined without quotes, so selected values 2, 5 and 124
                        // give IN (2,5,124); with no selection no event condition is added.
                        for (int i = 0; i <= auditEvent.Count - 1; i++)
                        {
                            if (i == auditEvent.Count - 1)
                            {
                                strEventValue += auditEvent[i];
                            }
                            else
                            {
                                strEventValue = string.Format("{0}{1},", strEventValue, auditEvent[i]);
                            }
                        }
                        strEvecnt = string.Format(" AND E.EVENT IN ({0}) ", strEventValue);
                    }
                }
                // The right-hand side still reads strQuery's user filter before the assignment
                // replaces it with the whole statement. IDPATH matched against '%FileID%' keeps
                // events whose ID path contains the item. An empty FileID gives '%%', which keeps
                // every event with a non-null path.
                strQuery = "SELECT ISNULL(C.FILENAME, F.FOLDERNAME ) FILEFOLDERNAME,ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME,"
                     + "E.EVENTTIME ,CASE E.EVENT WHEN '2' THEN '" + Resources.Resource.frmAudit_Events_Items1 + "'"
                        + "WHEN '3' THEN '" + Resources.Resource.frmAudit_Events_Items2 + "'"
                        + "WHEN '4' THEN '" + Resources.Resource.frmAudit_Events_Items3 + "'"
                        + "WHEN '5' THEN '" + Resources.Resource.frmAudit_Events_Items4 + "'"
                        + "WHEN '6' THEN '" + Resources.Resource.frmAudit_Events_Items5 + "'"
                        + "WHEN '7' THEN '" + Resources.Resource.frmAudit_Events_Items6 + "'"
                        + "WHEN '8' THEN '" + Resources.Resource.frmAudit_Events_Items7 + "'"
                        + "WHEN '9' THEN '" + Resources.Resource.frmAudit_Events_Items8 + "'"
                        + "WHEN '10' THEN '" + Resources.Resource.frmAudit_Events_Items9 + "'"
                        + "WHEN '11' THEN '" + Resources.Resource.frmAudit_Events_Items10 + "'"
                        + "WHEN '12' THEN '" + Resources.Resource.frmAudit_Events_Items11 + "'"
                        + "WHEN '13' THEN '" + Resources.Resource.frmAudit_Events_Items12 + "'"
                        + "WHEN '14' THEN '" + Resources.Resource.frmAudit_Events_Items13 + "'"
                        + "WHEN '15' THEN '" + Resources.Resource.frmAudit_Events_Items14 + "'"
                        + "WHEN '16' THEN '" + Resources.Resource.frmAudit_Events_Items15 + "'"
                        + "WHEN '17' THEN '" + Resources.Resource.frmAudit_Events_Items16 + "'"
                        + "WHEN '18' THEN '" + Resources.Resource.frmAudit_Events_Items17 + "'"
                        + "WHEN '19' THEN '" + Resources.Resource.frmAudit_Events_Items18 + "'"
                        + "WHEN '20' THEN '" + Resources.Resource.frmAudit_Events_Items19 + "'"
                        + "WHEN '21' THEN '" + Resources.Resource.frmAudit_Events_Items20 + "'"
                        + "WHEN '22' THEN '" + Resources.Resource.frmAudit_Events_Items21 + "'"
                        + "WHEN '23' THEN '" + Resources.Resource.frmAudit_Events_Items22 + "'"
                        + "WHEN '23' THEN '" + Resources.Resource.frmAudit_Events_Items22 + "'"
                        + "WHEN '24' THEN '" + Resources.Resource.frmAudit_Events_Items35 + "'" 
                         + "WHEN '25' THEN '" + Resources.Resource.frmAudit_Events_Items36 + "'" 
                         + "WHEN '26' THEN '" + Resources.Resource.frmAudit_Events_Items37 + "'" 
                         + "WHEN '27' THEN '" + Resources.Resource.frmAudit_Events_Items38 + "'" 
                         + "WHEN '28' THEN '" + Resources.Resource.frmAudit_Events_Items39 + "'" 
                         + "WHEN '29' THEN '" + Resources.Resource.frmAudit_Events_Items40 + "'" 
                        + "WHEN '124' THEN '" + Resources.Resource.frmAudit_Events_Items23 + "'"
                        + "WHEN '125' THEN '" + Resources.Resource.frmAudit_Events_Items24 + "'"
                        + "WHEN '126' THEN '" + Resources.Resource.frmAudit_Events_Items25 + "'"
                        + "WHEN '127' THEN '" + Resources.Resource.frmAudit_Events_Items26 + "'"
                        + "WHEN '128' THEN '" + Resources.Resource.frmAudit_Events_Items27 + "'"
                        + "WHEN '129' THEN '" + Resources.Resource.frmAudit_Events_Items28 + "'"
                        + "WHEN '130' THEN '" + Resources.Resource.frmAudit_Events_Items29 + "'"
                        + "WHEN '131' THEN '" + Resources.Resource.frmAudit_Events_Items30 + "'"
                        + "WHEN '132' THEN '" + Resources.Resource.frmAudit_Events_Items31 + "'"
                        + "WHEN '133' THEN '" + Resources.Resource.frmAudit_Events_Items32 + "'"
                        + "WHEN '134' THEN '" + Resources.Resource.frmAudit_Events_Items33 + "'"
                        + "WHEN '135' THEN '" + Resources.Resource.frmAudit_Events_Items34 + "'"
                        + "WHEN '201' THEN '" + Resources.Resource.frmAudit_Events_Items41 + "'"
                        + "WHEN '202' THEN '" + Resources.Resource.frmAudit_Events_Items42 + "'"
                        + "WHEN '203' THEN '" + Resources.Resource.frmAudit_Events_Items43+ "' END EVENT,REMARKS ,"
                        + "DBO.NAMEPATH(E.FILEID, 'X') AS FILEPATH " 
                        + " FROM AUDITEVENT E LEFT OUTER JOIN CONTAINER C ON (C.FILEID = E.FILEID)"
                        + " LEFT OUTER JOIN FOLDERSTRUCTURE F ON (F.FOLDERID = E.FILEID)  LEFT OUTER JOIN USERMASTER U ON (U.USERID =E.USERID)"
                        + " LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =E.USERID) WHERE " + strQuery + strEvecnt + " AND DBO.IDPATH(E.FILEID, 'X') LIKE '%" + FileID.Replace("'", "''") + "%' ";

                // The from-date uses Date, so its time is midnight, and the to-date gets T23:59:59
                // appended, so both end days count in full. InvariantCulture keeps the ISO form
                // independent of the page culture.
                if (chkDate.Checked == true)
                {
                    strQuery += string.Format(" AND (E.EVENTTIME BETWEEN '{0}' AND '{1}T23:59:59')",
                        dtFromDate.Date.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture), dtToDate.Date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
                }
                // The date clause must come before this ORDER BY, which closes the statement.
                strQuery  += " ORDER BY E.EVENTTIME DESC";

                // The result lands in dsEvents under CONTAINER, the table FillData binds.
                objDB.cmdDataset(strQuery, ref dsEvents, "CONTAINER");
                // These captions go on the DataTable columns; FillData sets the grid column
                // captions separately.
                dsEvents.Tables["CONTAINER"].Columns["FILEFOLDERNAME"].Caption = Resources.Resource.Audit_Grid_Cap_Fname;
                dsEvents.Tables["CONTAINER"].Columns["USERNAME"].Caption = Resources.Resource.clsGrid_UserName;
                dsEvents.Tables["CONTAINER"].Columns["EVENTTIME"].Caption = Resources.Resource.DateAndTime;
                dsEvents.Tables["CONTAINER"].Columns["EVENT"].Caption = Resources.Resource.Grid_Cap_Event;
                dsEvents.Tables["CONTAINER"].Columns["FILEPATH"].Caption = Resources.Resource.clsGrid_Cap_Location;

            }
            catch (Exception e)
            {
                // Errors are reported and the method returns, so FillData still goes on to
                // Fill_PermanentDel and the bind.
                Common.Error_Display(e);
            }


        }

        /// <summary>
        /// Builds its filters the same way as FillContainer but reads PERMANENTDELTRAIL, which
        /// carries FILENAME and FILEPATH in its own columns. No join to CONTAINER or
        /// FOLDERSTRUCTURE is made, and the path filter matches FileID against the stored FILEPATH
        /// text.
        /// </summary>
        protected void Fill_PermanentDel()
        {
            string strQuery = string.Empty, strEvecnt = string.Empty, strUserdata = string.Empty, strEventValue = string.Empty;
            try
            {

                // Same quoted name list and LIKE '%%' fallback as in FillContainer.
                if (auditUserName != null)
                {
                    if (auditUserName.Count > 0)
                    {
                        for (int i = 0; i <= auditUserName.Count - 1; i++)
                        {
                            if (i == auditUserName.Count - 1)
                            {
                                strUserdata = string.Format("{0}'{1}'", strUserdata, Convert.ToString(auditUserName[i]).Replace("'", "''"));
                            }
                            else
                            {
                                strUserdata = string.Format("{0}'{1}',", strUserdata, Convert.ToString(auditUserName[i]).Replace("'", "''"));
                            }
                        }
                        strQuery = string.Format(" (U.USERNAME IN({0}) OR  EU.USERNAME IN({1})) ", strUserdata,strUserdata);
                    }
                    else
                    {
                        strUserdata = "";
                        strQuery = string.Format(" (U.USERNAME LIKE '%{0}%' OR EU.USERNAME LIKE '%{1}%') ", strUserdata, strUserdata);
                    }
                }
                // Same unquoted code list as in FillContainer; no selection adds no event
                // condition.
                if (auditEvent != null)
                {
                    if (auditEvent.Count > 0)
                    {
                        for (int i = 0; i <= auditEvent.Count - 1; i++)
                        {
                            if (i == auditEvent.Count - 1)
                            {
                                strEventValue += auditEvent[i];
                            }
                            else
                            {
                                strEventValue = string.Format("{0}{1},", strEventValue, auditEvent[i]);
                            }
                        }
                        strEvecnt = string.Format(" AND E.EVENT IN ({0}) ", strEventValue);
                    }
                }
                // The CASE maps the same codes to the same labels as the other queries. The user
                // and event conditions are concatenated in before strQuery is replaced. An empty
                // FileID turns the FILEPATH test into '%%', which keeps every row with a non-null
                // path.
                strQuery = "SELECT E.FILENAME AS FILEFOLDERNAME,ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME,"
                     + "E.EVENTTIME ,CASE E.EVENT WHEN '2' THEN '" + Resources.Resource.frmAudit_Events_Items1 + "'"
                        + "WHEN '3' THEN '" + Resources.Resource.frmAudit_Events_Items2 + "'"
                        + "WHEN '4' THEN '" + Resources.Resource.frmAudit_Events_Items3 + "'"
                        + "WHEN '5' THEN '" + Resources.Resource.frmAudit_Events_Items4 + "'"
                        + "WHEN '6' THEN '" + Resources.Resource.frmAudit_Events_Items5 + "'"
                        + "WHEN '7' THEN '" + Resources.Resource.frmAudit_Events_Items6 + "'"
                        + "WHEN '8' THEN '" + Resources.Resource.frmAudit_Events_Items7 + "'"
                        + "WHEN '9' THEN '" + Resources.Resource.frmAudit_Events_Items8 + "'"
                        + "WHEN '10' THEN '" + Resources.Resource.frmAudit_Events_Items9 + "'"
                        + "WHEN '11' THEN '" + Resources.Resource.frmAudit_Events_Items10 + "'"
                        + "WHEN '12' THEN '" + Resources.Resource.frmAudit_Events_Items11 + "'"
                        + "WHEN '13' THEN '" + Resources.Resource.frmAudit_Events_Items12 + "'"
                        + "WHEN '14' THEN '" + Resources.Resource.frmAudit_Events_Items13 + "'"
                        + "WHEN '15' THEN '" + Resources.Resource.frmAudit_Events_Items14 + "'"
                        + "WHEN '16' THEN '" + Resources.Resource.frmAudit_Events_Items15 + "'"
                        + "WHEN '17' THEN '" + Resources.Resource.frmAudit_Events_Items16 + "'"
                        + "WHEN '18' THEN '" + Resources.Resource.frmAudit_Events_Items17 + "'"
                        + "WHEN '19' THEN '" + Resources.Resource.frmAudit_Events_Items18 + "'"
                        + "WHEN '20' THEN '" + Resources.Resource.frmAudit_Events_Items19 + "'"
                        + "WHEN '21' THEN '" + Resources.Resource.frmAudit_Events_Items20 + "'"
                        + "WHEN '22' THEN '" + Resources.Resource.frmAudit_Events_Items21 + "'"
                        + "WHEN '23' THEN '" + Resources.Resource.frmAudit_Events_Items22 + "'"
                        + "WHEN '24' THEN '" + Resources.Resource.frmAudit_Events_Items35 + "'" 
                         + "WHEN '25' THEN '" + Resources.Resource.frmAudit_Events_Items36 + "'" 
                         + "WHEN '26' THEN '" + Resources.Resource.frmAudit_Events_Items37 + "'" 
                         + "WHEN '27' THEN '" + Resources.Resource.frmAudit_Events_Items38 + "'" 
                         + "WHEN '28' THEN '" + Resources.Resource.frmAudit_Events_Items39 + "'" 
                         + "WHEN '29' THEN '" + Resources.Resource.frmAudit_Events_Items40 + "'" 
                        + "WHEN '124' THEN '" + Resources.Resource.frmAudit_Events_Items23 + "'"
                        + "WHEN '125' THEN '" + Resources.Resource.frmAudit_Events_Items24 + "'"
                        + "WHEN '126' THEN '" + Resources.Resource.frmAudit_Events_Items25 + "'"
                        + "WHEN '127' THEN '" + Resources.Resource.frmAudit_Events_Items26 + "'"
                        + "WHEN '128' THEN '" + Resources.Resource.frmAudit_Events_Items27 + "'"
                        + "WHEN '129' THEN '" + Resources.Resource.frmAudit_Events_Items28 + "'"
                        + "WHEN '130' THEN '" + Resources.Resource.frmAudit_Events_Items29 + "'"
                        + "WHEN '131' THEN '" + Resources.Resource.frmAudit_Events_Items30 + "'"
                        + "WHEN '132' THEN '" + Resources.Resource.frmAudit_Events_Items31 + "'"
                        + "WHEN '133' THEN '" + Resources.Resource.frmAudit_Events_Items32 + "'"
                        + "WHEN '134' THEN '" + Resources.Resource.frmAudit_Events_Items33 + "'"
                        + "WHEN '135' THEN '" + Resources.Resource.frmAudit_Events_Items34 + "'"
                        + "WHEN '201' THEN '" + Resources.Resource.frmAudit_Events_Items41 + "'"
                        + "WHEN '202' THEN '" + Resources.Resource.frmAudit_Events_Items42 + "'"
                        + "WHEN '203' THEN '" + Resources.Resource.frmAudit_Events_Items43+ "' END EVENT,E.FILEPATH "
                        + "FROM PERMANENTDELTRAIL E  LEFT OUTER JOIN USERMASTER U ON (U.USERID =E.USERID)"
                        + " LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =E.USERID) WHERE " + strQuery + strEvecnt + " AND E.FILEPATH LIKE '%" + FileID.Replace("'", "''") + "%' ";
                

                // Same inclusive whole-day range as in FillContainer, formatted with
                // InvariantCulture.
                if (chkDate.Checked == true)
                {
                    strQuery += string.Format(" AND (E.EVENTTIME BETWEEN '{0}' AND '{1}T23:59:59')",
                        dtFromDate.Date.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture), dtToDate.Date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
                }
                strQuery  += " ORDER BY E.EVENTTIME DESC";

                // Written under the table name CONTAINER in dsEvents, the table FillData binds
                // after this call.
                objDB.cmdDataset(strQuery, ref dsEvents, "CONTAINER");
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
            }


        }

        /// <summary>
        /// Builds the event filter list so that each item's value is the code stored in
        /// AUDITEVENT.EVENT and its text is the label the queries' CASE shows for that code.
        /// Optional groups are added only when the matching ModMain switch is on.
        /// </summary>
        protected void FillEvent()
        {
            try
            {
                string[] eNames = { Resources.Resource.frmAudit_Events_Items1, Resources.Resource.frmAudit_Events_Items2,
                                        Resources.Resource.frmAudit_Events_Items3, Resources.Resource.frmAudit_Events_Items4,
                                        Resources.Resource.frmAudit_Events_Items5, Resources.Resource.frmAudit_Events_Items6,
                                        Resources.Resource.frmAudit_Events_Items7, Resources.Resource.frmAudit_Events_Items8,
                                        Resources.Resource.frmAudit_Events_Items9, Resources.Resource.frmAudit_Events_Items10,
                                        Resources.Resource.frmAudit_Events_Items11, Resources.Resource.frmAudit_Events_Items12,
                                        Resources.Resource.frmAudit_Events_Items13, Resources.Resource.frmAudit_Events_Items14,
                                        Resources.Resource.frmAudit_Events_Items15, Resources.Resource.frmAudit_Events_Items16,
                                        Resources.Resource.frmAudit_Events_Items17, Resources.Resource.frmAudit_Events_Items18,
                                        Resources.Resource.frmAudit_Events_Items19, Resources.Resource.frmAudit_Events_Items20,
                                        Resources.Resource.frmAudit_Events_Items21, Resources.Resource.frmAudit_Events_Items22                                       
                                        
                                    };
                // The table collects names and codes first so the groups keep a fixed order when
                // copied into the list box.
                DataTable dtEvents = new DataTable();
                dtEvents.Columns.Add("EventName", System.Type.GetType("System.String"));
                dtEvents.Columns.Add("EventID", System.Type.GetType("System.Int32"));
                DataRow dr = null;
                int i = 1;
                // Each code is the position plus one, with the 18th name skipped. Items1 gets 2
                // and Items17 gets 18, Items18 is left out, and Items19 to Items22 get 20 to 23 as
                // in the CASE, so code 19 is not offered.
                foreach (string str in eNames)
                {
                    if (i == 18)
                    {
                        i++;
                    }
                    else
                    {
                        dr = dtEvents.NewRow();
                        dr["EventName"] = str;
                        dr["EventID"] = i +1;
                        dtEvents.Rows.Add(dr);
                        i++;
                    }
                   
                }
                // Code 24 is listed only with share links on, while code 25 below is always
                // listed.
                if (ModMain.ShowShareLink)
                {
                    dr = dtEvents.NewRow();
                    dr["EventName"] = Resources.Resource.frmAudit_Events_Items35;
                    dr["EventID"] = 24;
                    dtEvents.Rows.Add(dr);
                }
                dr = dtEvents.NewRow();
                dr["EventName"] = Resources.Resource.frmAudit_Events_Items36;
                dr["EventID"] = 25;
                dtEvents.Rows.Add(dr);

                if (ModMain.ShowWorkFlow)
                {
                    // With i starting at 25, the three workflow labels get codes 26, 27 and 28.
                    string[] evNames = { Resources.Resource.frmAudit_Events_Items37, Resources.Resource.frmAudit_Events_Items38, Resources.Resource.frmAudit_Events_Items39};
                    i = 25;
                    foreach (string str in evNames)
                    {
                        dr = dtEvents.NewRow();
                        dr["EventName"] = str;
                        dr["EventID"] = i + 1;
                        dtEvents.Rows.Add(dr);
                        i++;
                    }
                }

                // Code 29 is listed only with shared space on.
                if (ModMain.ShowSharedSpace)
                {
                    dr = dtEvents.NewRow();
                    dr["EventName"] = Resources.Resource.frmAudit_Events_Items40;
                    dr["EventID"] = 29;
                    dtEvents.Rows.Add(dr);
                }

                // External-user events always get codes 201 to 203.
                string[] evExternalUser = { Resources.Resource.frmAudit_Events_Items41, Resources.Resource.frmAudit_Events_Items42, Resources.Resource.frmAudit_Events_Items43 };
                i = 200;
                foreach (string str in evExternalUser)
                {
                    dr = dtEvents.NewRow();
                    dr["EventName"] = str;
                    dr["EventID"] = i + 1;
                    dtEvents.Rows.Add(dr);
                    i++;
                }

                if (ModMain.ShowRetetion == true)
                {
                    // Retention labels Items23 to Items34 get codes 124 to 135, the same codes the
                    // queries translate.
                    string[] evNameRetention = { Resources.Resource.frmAudit_Events_Items23, Resources.Resource.frmAudit_Events_Items24, Resources.Resource.frmAudit_Events_Items25,
                                         Resources.Resource.frmAudit_Events_Items26, Resources.Resource.frmAudit_Events_Items27, Resources.Resource.frmAudit_Events_Items28,
                                         Resources.Resource.frmAudit_Events_Items29,Resources.Resource.frmAudit_Events_Items30, Resources.Resource.frmAudit_Events_Items31,
                                         Resources.Resource.frmAudit_Events_Items32,Resources.Resource.frmAudit_Events_Items33,Resources.Resource.frmAudit_Events_Items34                                           
                                        
                                        };
                    i = 123;
                    foreach (string str in evNameRetention)
                    {
                        dr = dtEvents.NewRow();
                        dr["EventName"] = str;
                        dr["EventID"] = i + 1;
                        dtEvents.Rows.Add(dr);
                        i++;
                    }
                }

                // The list box sits inside the drop-down's template, so it is found by ID rather
                // than through a page field.
                DevExpress.Web.ASPxListBox lstEvennts = (DevExpress.Web.ASPxListBox)chklstEvent.FindControl("lstEvennt");
                // Select All comes first with value 0, which is not one of the codes in the CASE;
                // if selected, 0 joins the IN list like any other value.
                lstEvennts.Items.Add(Resources.Resource.App_SelectAll, 0);
                for (int j = 0; j <= dtEvents.Rows.Count-1; j++)
                {
                   
                    // Items follow table order: base events, then codes 24 and 25, workflow,
                    // shared space, external user and retention.
                    lstEvennts.Items.Add(dtEvents.Rows[j]["EventName"].ToString(), dtEvents.Rows[j]["EventID"]);
                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Fills the user filter list from both user tables. UNION drops duplicate name and ID
        /// pairs, and ORDER BY sorts the merged set by name.
        /// </summary>
        protected void FillUsers()
        {
            DataSet dsUser = new DataSet();
            try
            {
                objDB.cmdDataset("(SELECT USERNAME,USERID FROM USERMASTER)  UNION  (SELECT USERNAME,USERID FROM EXTERNALUSER ) ORDER BY USERNAME", ref dsUser, "FILLUSERNAME");
                DevExpress.Web.ASPxListBox lstUsers = (DevExpress.Web.ASPxListBox)chkUser.FindControl("lstUser");
                // Select All comes first with value 0; the other items carry USERID as value.
                lstUsers.Items.Add(Resources.Resource.App_SelectAll, 0);
                for (int i = 0; i <= dsUser.Tables[0].Rows.Count - 1; i++)
                {
                    
                    lstUsers.Items.Add(dsUser.Tables[0].Rows[i]["USERNAME"].ToString(), dsUser.Tables[0].Rows[i]["USERID"]);
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Grid callbacks from the client rerun the search with the posted criteria, then hide the
        /// processing window whether or not the search failed.
        /// </summary>
        protected void gvEvent_CustomCallback(object sender, DevExpress.Web.ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                DisplayAuditResultData();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Checks the date range, copies the list selections into auditEvent and auditUserName,
        /// then calls FillData. Both lists are cleared first so selections never pile up across
        /// calls.
        /// </summary>
        protected void DisplayAuditResultData()
        {
            try
            {
                // A from-date after the to-date shows message A201, resets both dates to today and
                // returns before the lists are read, so no new data is bound.
                if (chkDate.Checked && dtFromDate.Date > dtToDate.Date)
                {
                    ClientScript.RegisterStartupScript(typeof(string), "Melranex",
                        string.Format("alert('{0}');", Common.GetMessage("A201")), true);
                    dtFromDate.Date = DateTime.Today.Date;
                    dtToDate.Date = DateTime.Today.Date;
                    return;
                }

                auditEvent.Clear();
                DevExpress.Web.ASPxListBox lstEvennts = (DevExpress.Web.ASPxListBox)chklstEvent.FindControl("lstEvennt");
                // The values of the selected items are the event codes assigned in FillEvent.
                for (int i = 0; i <= lstEvennts.Items.Count - 1; i++)
                {
                    if (lstEvennts.Items[i].Selected)
                    {
                        auditEvent.Add(lstEvennts.Items[i].Value);

                    }
                }

                auditUserName.Clear();
                DevExpress.Web.ASPxListBox lstUsers = (DevExpress.Web.ASPxListBox)chkUser.FindControl("lstUser");
                for (int i = 0; i <= lstUsers.Items.Count - 1; i++)
                {
                    if (lstUsers.Items[i].Selected)
                    {
                        // The item's string form is stored rather than its USERID value, because
                        // the queries filter on USERNAME.
                        auditUserName.Add(lstUsers.Items[i].ToString());

                    }
                }
                FillData();


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void btnPdfExport_Click(object sender, EventArgs e)
        {
            // The search is rerun before writing so the exported rows follow the criteria posted
            // with the click.
            DisplayAuditResultData();
            exporter.WritePdfToResponse();
        }

        protected void btnXlsExport_Click(object sender, EventArgs e)
        {
            // Same rebinding step as the PDF export, then the XLS file is written to the response.
            DisplayAuditResultData();
            exporter.WriteXlsToResponse();
        }

        protected void gvEvent_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == GridViewRowType.Data)
            {
                // In each data row, the first cell's < and > become entities and line breaks
                // become <BR>, so multi-line text keeps its breaks in the browser.
                e.Row.Cells[0].Text = e.Row.Cells[0].Text.Replace("<", "&lt;").Replace(">", "&gt;").Replace(Environment.NewLine, "<BR>");
            }
        }


        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                // The help item triggers no export.
                if(e.Item.Name.ToString() == "TIHelpMain")
                {
                    return;
                }
                // The export file name is the last segment of the location text; for root text
                // ending in a backslash, Path.GetFileName returns an empty string.
                exporter.FileName = Path.GetFileName(btnLocation.Text);	
                // Unlike the export buttons, this does not rerun the search, so the rows come from
                // whatever the grid binds to, which gvEvent_DataBinding takes from the session.
                // Item names other than the five formats do nothing.
                switch (e.Item.Name.ToString())
                {
                    case "TIPDF":
                        exporter.WritePdfToResponse();
                        break;
                    case "TIXLS":
                        exporter.WriteXlsToResponse();
                        break;
                    case "TIXLSX":
                        exporter.WriteXlsxToResponse();
                        break;
                    case "TIRTF":
                        exporter.WriteRtfToResponse();
                        break;
                    case "TICSV":
                        exporter.WriteCsvToResponse();
                        break;
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
        /// <summary>
        /// Gives each location cell a title attribute holding its full path, which the browser
        /// shows as a tooltip.
        /// </summary>
        protected void gvEvent_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                if (e.DataColumn.FieldName == "FILEPATH")
                {
                    e.Cell.Attributes["title"] = (e.GetValue("FILEPATH")).ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Each postback or grid callback runs on a new page instance whose grid has no data
        /// source, so the last bound result is taken from Session["AuditData"]. InitData and
        /// FillData write that key before they bind.
        /// </summary>
        protected void gvEvent_DataBinding(object sender, EventArgs e)
        {
            try
            {
                if (Session["AuditData"] != null)
                {
                     gvEvent.DataSource =Session["AuditData"];
                }
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
    }
}
