/*
 * Shows a filterable log of signature events in a DevExpress grid. On first load it fills a user
 * picker from internal and external users. On later postbacks or grid callbacks, DisplayResultData
 * checks the date range and gathers the chosen names into auditUserName, and FillData turns them
 * into a SQL query over SIGNATURE_LOG and binds the rows. The result table is kept in
 * Session["SIGNDATA"], so paging and other postbacks rebind the same rows without querying again.
 * Page_Load opens objDB on each request before the query methods run.
 */
using System;
using System.Collections;
using System.Data;
using System.Web.UI;
using DBOperation;
using System.Drawing;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
namespace EvlaVia
{
    public partial class SignatureLog : System.Web.UI.Page
    {
        #region " Declaration "

        /// <summary>
        /// Created and opened anew in Page_Load on every request; FillUsers and FillData expect it
        /// to be open already.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// Filled by DisplayResultData immediately before FillData reads it, and cleared first so
        /// one search never carries names into the next.
        /// </summary>
        ArrayList auditUserName = new ArrayList();
        DataSet dsEvents = new DataSet();

        #endregion

        #region "Initialize Culture "

        /// <summary>
        /// Sets the formatting culture and the resource culture from the LNCulture app setting
        /// before the controls are built, so the "{0:d} {0:t}" date format and the
        /// Resources.Resource captions follow that setting; false ignores the server account's
        /// custom overrides of that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        #endregion

        #region "Events"

        #region " Form Load "

        protected void Page_Load(Object sender, System.EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                gvEvent.ControlStyle.BackColor = System.Drawing.Color.White;
                // Only the first request fills the user list; a postback either runs a new search
                // or rebinds the cached result.
                if (!IsPostBack)
                    FillUsers();
                else
                {
                    // The client posts the event argument "FillData" to request a fresh search;
                    // UpSignLog.Update pushes the rebuilt grid to the browser as a partial update.
                    if (Request[postEventArgumentID].ToString() == "FillData")
                    {
                        DisplayResultData();
                        UpSignLog.Update();
                    }
                    else if (Session["SIGNDATA"] != null)// For data showing on pagination
                    {
                        // Any other postback rebinds the rows saved by the last search and
                        // reapplies the same captions, hidden columns and REASON preview that
                        // FillData sets, so the grid looks the same across pages. Before any
                        // search has run, the grid is left unbound.
                        gvEvent.DataSource = Session["SIGNDATA"];
                        gvEvent.DataBind();
                        ((GridViewDataDateColumn)gvEvent.Columns["SIGN_TIME"]).PropertiesDateEdit.DisplayFormatString = "{0:d} {0:t}";
                        gvEvent.Columns["FILEFOLDERNAME"].Caption = Resources.Resource.Grid_Cap_FileName;
                        gvEvent.Columns["USERNAME"].Caption = Resources.Resource.clsGrid_UserName;
                        gvEvent.Columns["SIGN_TIME"].Caption = Resources.Resource.DateAndTime;
                        gvEvent.Columns["EVENT"].Caption = Resources.Resource.Grid_Cap_CertifyMethod;
                        gvEvent.Columns["REASON"].Caption = Resources.Resource.clsGrid_Cap_Reason;
                        gvEvent.Columns["CERTIFICATE"].Caption = Resources.Resource.Certificate;
                        gvEvent.Columns["FILEPATH"].Caption = Resources.Resource.clsGrid_Cap_Location;
                        gvEvent.Columns["CRID"].Visible = false;
                        gvEvent.Columns["CERTIFICATE"].Visible = false;
                        gvEvent.Columns["REASON"].Visible = false;
                        gvEvent.PreviewFieldName = "REASON";
                        gvEvent.Settings.ShowPreview = true;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Placed in finally so the client-side HideProcessWindow call is registered after
                // success and after an error report.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }
        #endregion

        #region " Export"

        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                // The help item shares this menu but produces no export.
                if (e.Item.Name.ToString() == "TIHelpMain")
                    return;

                // The name must be set before a Write call, since that call streams the file at
                // once.
                exporter.FileName = "SignatureLog";

                // Item names other than these five produce no output.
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
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region "Grid Events"
        protected void gvEvent_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                // Puts the full location in the cell's title attribute, so hovering a truncated
                // path shows all of it.
                if (e.DataColumn.FieldName == "FILEPATH")
                {
                    e.Cell.Attributes["title"] = e.GetValue("FILEPATH").ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void gvEvent_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // Re-supplies the cached rows whenever the grid rebinds itself, for example on
                // sorting or paging callbacks, so it never binds to an empty source.
                if (Session["SIGNDATA"] != null)
                    gvEvent.DataSource = Session["SIGNDATA"];
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// A grid callback runs the same search as the "FillData" postback, using the filter values
        /// posted with it.
        /// </summary>
        protected void gvEvent_CustomCallback(object sender, DevExpress.Web.ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                DisplayResultData();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        #endregion

        #endregion

        #region "Functions"

        #region "DisplayResult"

        protected void DisplayResultData()
        {
            try
            {
                // A reversed range shows message A201 and resets both dates to today; no query
                // runs, so the grid keeps its previous rows.
                if ((chkDate.Checked == true) && (dtFromDate.Date > dtToDate.Date))
                {
                    ScriptManager.RegisterStartupScript(this, typeof(string), "Melranex", string.Format("alert('{0}');", Common.GetMessage("A201")), true);
                    dtFromDate.Date = System.DateTime.Today.Date;
                    dtToDate.Date = System.DateTime.Today.Date;
                    return;
                }
                auditUserName.Clear();
                // The list box sits inside the chkUser drop-down's template, so it is found by ID
                // rather than by a designer field.
                ASPxListBox list = (ASPxListBox)chkUser.FindControl("lstUser");
                for (int i = 0; i <= list.Items.Count - 1; i++)
                {
                    // Every selected entry is collected, including the select-all entry if it is
                    // ticked.
                    if (list.Items[i].Selected == true)
                    {
                        auditUserName.Add(list.Items[i].ToString());
                    }
                }

                FillData();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        #region " Fill Data"
        protected void FillData()
        {
            try
            {
                string eventName = string.Empty;
                string condition = string.Empty;

                // The field is always created with the page, so in practice only the Count test
                // decides between the two conditions below.
                if (auditUserName != null)
                {
                    if (auditUserName.Count > 0)
                    {
                        for (int i = 0; i <= auditUserName.Count - 1; i++)
                        {
                            // Quotes are doubled so that each name stays a single SQL string
                            // literal. With "ann" and "o'neil" selected, the loop yields
                            // 'ann','o''neil' and the condition becomes U.USERNAME
                            // IN('ann','o''neil') OR EU.USERNAME IN(...) with the same list.
                            string userName = Convert.ToString(auditUserName[i]).Replace("'", "''");
                            if (i == auditUserName.Count - 1)
                            {
                                eventName = string.Format("{0}'{1}'", eventName, userName);
                            }
                            else
                            {
                                eventName = string.Format("{0}'{1}',", eventName, userName);
                            }
                        }
                        condition = string.Format(@" U.USERNAME IN({0}) OR EU.USERNAME IN({1}) ", eventName, eventName);
                    }
                    else
                    {
                        eventName = "";
                        // With no user selected, LIKE '%%' matches any row whose user is found in
                        // at least one of the two user tables.
                        condition = string.Format(@" U.USERNAME LIKE '%{0}%' OR EU.USERNAME LIKE '%{1}%' ", eventName, eventName);
                    }
                }
                else
                {
                    eventName = "";
                    condition = string.Format(@" U.USERNAME LIKE '%{0}%' OR EU.USERNAME LIKE '%{1}%' ", eventName, eventName);
                }

                // When FILEDELETED is 0, the name and location come from the file's current path;
                // otherwise they come from the stored FILEPATH. The user name joins both tables
                // and treats a missing side as empty. CERTIFY values '0' to '2' map to localized
                // labels and '-1' maps to an empty string; other values give NULL.
                string query = @"SELECT CASE FILEDELETED WHEN 0 THEN DBO.GETFILENAME(DBO.NAMEPATH(FILEID, 'X')) ELSE DBO.GETFILENAME(FILEPATH) END FILEFOLDERNAME, CASE FILEDELETED WHEN 0 THEN DBO.NAMEPATH(FILEID, 'X') ELSE FILEPATH END AS FILEPATH, ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME, S.SIGN_TIME,CASE S.CERTIFY WHEN '-1' THEN '' WHEN '0' THEN '" + Resources.Resource.CertifyMethod0 + @"'WHEN '1' THEN '" + Resources.Resource.CertifyMethod1 + @"'WHEN '2' THEN '" + Resources.Resource.CertifyMethod2 + @"' END EVENT,S.CRID,S.REASON, '" + Resources.Resource.Certificate + @"' AS CERTIFICATE " +
                    @"FROM  SIGNATURE_LOG S LEFT OUTER JOIN USERMASTER U ON (U.USERID =S.USERID) LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =S.USERID) WHERE (" + condition + ")";

                // The from date carries midnight, and the to date is extended to 23:59:59, so a
                // range from day A to day B covers all of A through the end of B. Invariant
                // formatting keeps the SQL literal independent of LNCulture.
                if (chkDate.Checked == true)
                    query += " AND (S.SIGN_TIME BETWEEN '" + dtFromDate.Date.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "' AND '" + dtToDate.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) + "T23:59:59')";// for showing auditdetails up to to date of that particular date
                // Newest signatures come first.
                query += " ORDER BY S.SIGN_TIME DESC";


                gvEvent.DataSource = objDB.cmdDataTable(query);
                // Cached for later postbacks and for gvEvent_DataBinding; the DataTable returned
                // by cmdDataTable is the object cached.
                Session["SIGNDATA"] = gvEvent.DataSource;
                gvEvent.DataBind();
                ((GridViewDataDateColumn)gvEvent.Columns["SIGN_TIME"]).PropertiesDateEdit.DisplayFormatString = "{0:d} {0:t}";
                gvEvent.Columns["FILEFOLDERNAME"].Caption = Resources.Resource.Grid_Cap_FileName;
                gvEvent.Columns["USERNAME"].Caption = Resources.Resource.clsGrid_UserName;
                gvEvent.Columns["SIGN_TIME"].Caption = Resources.Resource.DateAndTime;
                gvEvent.Columns["EVENT"].Caption = Resources.Resource.Grid_Cap_CertifyMethod;
                gvEvent.Columns["REASON"].Caption = Resources.Resource.clsGrid_Cap_Reason;
                gvEvent.Columns["CERTIFICATE"].Caption = Resources.Resource.Certificate;
                gvEvent.Columns["FILEPATH"].Caption = Resources.Resource.clsGrid_Cap_Location;
                gvEvent.Columns["CRID"].Visible = false;
                gvEvent.Columns["CERTIFICATE"].Visible = false;
                gvEvent.Columns["REASON"].Visible = false;
                gvEvent.PreviewFieldName = "REASON";
                gvEvent.Settings.ShowPreview = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region " Fill Users"

        protected void FillUsers()
        {
            DataSet ds = new System.Data.DataSet();
            try
            {
                // UNION removes only rows that match in both name and ID, so a name present in
                // both tables under different IDs appears twice.
                objDB.cmdDataset("(SELECT USERNAME,USERID FROM USERMASTER) UNION (SELECT USERNAME,USERID FROM EXTERNALUSER ) ORDER BY USERNAME", ref ds, "FILLUSERNAME");
                ASPxListBox list = (ASPxListBox)chkUser.FindControl("lstUser");
                // The select-all entry is added first with value 0, ahead of the user rows.
                list.Items.Add(Resources.Resource.App_SelectAll, 0);

                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                    list.Items.Add(ds.Tables[0].Rows[i]["USERNAME"].ToString(), ds.Tables[0].Rows[i]["USERID"]);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion
        #endregion
    }
}
