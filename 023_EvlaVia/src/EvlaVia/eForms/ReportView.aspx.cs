/*
 * Shows one stored report as a DevExpress grid, lets the user narrow it with auto-filter
 * postbacks, and exports it to a downloadable file. On the first load it decrypts the query-string
 * id, loads the report definition and its data, binds the grid, and sets visible columns,
 * captions, order and widths from COLSTOSHOW. The table is kept in ViewState under
 * "SUBMISSIONGRID", and the DataBinding handler puts it back as the data source on later binds.
 * Auto-filter postbacks rebuild the grid's filter expression one column at a time.
 * getInstanceData, GetMaxColumnCount and GetJsonDataFromDS share the fields ds, cols and
 * columnCount, and must run in that order to turn per-field rows into one grid row per instance.
 */
#region [Using Statements]
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.IO;
using System.Data.SqlClient;
using System.Data;
using DBOperation;
using DevExpress.Data.Filtering;
using DevExpress.Web.Data;
using DevExpress.Web;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;
using DevExpress.Pdf;
using Newtonsoft.Json;
using System.Globalization;
using System.Data.OleDb;
#endregion

namespace EvlaVia.eForms
    {
    public partial class ReportView : System.Web.UI.Page
    {
        /// <summary>
        /// Connection string read once per page instance; used by the export handler and by
        /// getInstanceData.
        /// </summary>
        string ConString = Common.GetConnStr();

        public string jsonData = "";
        /// <summary>
        /// Comma-separated list of the pivoted column names, filled by GetJsonDataFromDS.
        /// </summary>
        public string jsonCols = "";
        public string jsonModel = "";
        /// <summary>
        /// Holds the JSON string that getInstanceData gets from GetJsonDataFromDS, or a plain
        /// object if that step failed.
        /// </summary>
        public object GetJasonData;
        public string dateFormat = "";
        public string[] colNames;
        string strFormName;
        string strFormDesc;
        int intError;
        public string SelectedRow = "";
        /// <summary>
        /// Result set of WEBEFORM_GETALLINSTANCES. getInstanceData sets it, and GetMaxColumnCount
        /// reads it directly rather than taking it as a parameter.
        /// </summary>
        DataSet ds;
        /// <summary>
        /// HTML-decoded FORMDATA of the report, set on the first load.
        /// </summary>
        public string FormControls = "";
        /// <summary>
        /// Set to true on the first load when the report's CONTROLFIELDS starts with
        /// "idStateText_TimeSpan".
        /// </summary>
        public bool TimeFilter = false;
        /// <summary>
        /// Number of names in cols; GetMaxColumnCount adds to it, and GetJsonDataFromDS reads
        /// cols[0] to cols[columnCount - 1].
        /// </summary>
        int columnCount = 0;
        public CultureInfo cl = new CultureInfo("en-US", true);

        /// <summary>
        /// Grid column keys in the order they were first seen; rebuilt from jsonTable's captions
        /// after pivoting.
        /// </summary>
        List<string> cols;
        /// <summary>
        /// Pivoted table with one row per instance and one column per key in cols, plus CUSTOMID
        /// when the source has it.
        /// </summary>
        DataTable jsonTable;
        DataTable jsonColModelTable;
        #region Event Handlers
        protected void Page_Load(object sender, EventArgs e)
            {
            try
                {
                // The first load builds and binds the grid. Postbacks only change the filter, and
                // rely on the table kept in ViewState.
                if (!IsPostBack)
                    {
                    if (Request.QueryString["id"] != null)
                        {
                        // Turns on the filter bar so the criteria set by auto-filter postbacks are
                        // shown to the user.
                        grdReportData.Settings.ShowFilterBar = GridViewStatusBarMode.Visible;
                        string EformID = GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["id"], "");
                        clseForms clsForms = new clseForms();
                        DataTable dt = new DataTable();
                        // The report definition row supplies CONTROLFIELDS, REPORTNAME, DETAILS,
                        // FORMDATA, COLSTOSHOW and AUTOFILTERDATA.
                        dt = clsForms.GetReports(EformID, 2);
                        if (dt.Rows.Count > 0)
                            {
                            if (dt.Rows[0]["CONTROLFIELDS"].ToString().StartsWith("idStateText_TimeSpan"))
                                TimeFilter = true;
                            lblRptName.InnerText = dt.Rows[0]["REPORTNAME"].ToString();
                            lblRptDescription.InnerText = dt.Rows[0]["DETAILS"].ToString();
                            DataTable dts = new DataTable();
                            dts = clsForms.GetReportData(EformID);
                            string JsonData = dt.Rows[0]["FORMDATA"].ToString();
                            FormControls = Server.HtmlDecode(JsonData);
                            string strGrid = dt.Rows[0]["COLSTOSHOW"].ToString();
                            // COLSTOSHOW holds up to three "##"-separated sections: names,
                            // captions and optional pixel widths, each a ♦-separated list matched
                            // by position. For example, "Sub. Date♦Q1##Submitted♦Question##140♦"
                            // shows "Sub. Date" as "Submitted", 140 px wide, and "Q1" as
                            // "Question" at its default width.
                            string[] strColData = strGrid.Split(new string[] { "##" }, StringSplitOptions.None);
                            // An empty name section leaves the grid unbound and its columns
                            // untouched.
                            if (strColData.Length > 0 && strColData[0].ToString() != "")
                                {
                                grdReportData.DataSource = dts;
                                // Keeping the table in ViewState lets grdReportData_DataBinding
                                // rebind it on later postbacks without querying the report data
                                // again.
                                ViewState["SUBMISSIONGRID"] = dts;
                                string[] colNames = strColData[0].Split('♦');
                                string[] colCaptions = strColData[1].Split('♦');
                                // Binding first gives the loops below the grid's columns to hide,
                                // show and caption.
                                grdReportData.DataBind();
                                // Every column except "Sub#" and "Custom ID" is hidden here, so
                                // afterwards only those two and the listed names are visible.
                                for (int i = 0; i < grdReportData.Columns.Count; i++)
                                {
                                if (grdReportData.Columns[i].ToString() == "Sub#")
                                    continue;
                                else if (grdReportData.Columns[i].ToString() == "Custom ID")
                                    continue;
                                else
                                    grdReportData.Columns[i].Visible = false;
                                }

                                // A listed name is shown and captioned only if the grid has that
                                // column and the name is not empty. Other names are skipped.
                                for (int c = 0; c < colNames.Length; c++)
                                {
                                if (grdReportData.Columns[colNames[c].ToString()] != null)
                                    {
                                    if (colNames[c].ToString() != "")
                                        {
                                        grdReportData.Columns[colNames[c].ToString()].Visible = true;
                                        grdReportData.Columns[colNames[c].ToString()].Caption = colCaptions[c].ToString();
                                        }
                                    }
                                }
                                // Display order and widths are applied only when the width section
                                // exists. Each column's VisibleIndex is its position in the name
                                // list.
                                if (strColData.Length > 2)
                                {
                                string[] colWidth = strColData[2].Split('♦');
                                for (int wi = 0; wi < colNames.Length; wi++)
                                    {
                                    if (colNames[wi].ToString() != "" && grdReportData.Columns[colNames[wi]] != null)
                                        {
                                        grdReportData.Columns[colNames[wi].ToString()].VisibleIndex = wi;
                                        if (colNames[wi].ToString() == "Sub. Date")
                                            ((GridViewDataDateColumn)grdReportData.Columns[colNames[wi].ToString()]).PropertiesDateEdit.DisplayFormatString = "G";
                                        if (colWidth[wi].ToString() != "")
                                            grdReportData.Columns[colNames[wi].ToString()].Width = new Unit((int)Convert.ToDouble(colWidth[wi]), UnitType.Pixel);
                                        }
                                    }
                                }
                                }

                            }
                        else
                            {
                            // When no report row matches, the page shows the share-link message
                            // and returns before the auto-filter script is registered.
                            string initClickScript = "ShowSharelinkMessage()";
                            ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "myJsFn", initClickScript, true);
                            return;
                            }
                        // Hands AUTOFILTERDATA to the client-side FormControls function once the
                        // page starts. JavaScriptStringEncode escapes quotes and line breaks so
                        // the data stays inside the single-quoted literal.
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "FormControls('" + HttpUtility.JavaScriptStringEncode(Convert.ToString(dt.Rows[0]["AUTOFILTERDATA"])) + "')", true);
                        }
                    }
                else
                    {
                    // Auto-filter postbacks carry "AUTOFILTER♠♠value♠♠column" in the event
                    // argument, which the Page class exposes under postEventArgumentID.
                    if (Convert.ToString(Request[postEventArgumentID]).StartsWith("AUTOFILTER♠♠"))
                        {
                        // The expression is cleared before each branch sets a new one.
                        grdReportData.FilterExpression = "";
                        string[] timeFilters = { "today", "yesterday", "week", "month", "lastweek", "lastmonth", "year", "lastyear", "default" };
                        // For example, "AUTOFILTER♠♠Open♠♠Status" gives args[0] = "Open" and
                        // args[1] = "Status". For time keywords, args[1] is the keyword, such as
                        // "week".
                        string[] args = Request[postEventArgumentID].Replace("AUTOFILTER♠♠", "").ToString().Split(new string[] { "♠♠" }, StringSplitOptions.None);
                        // An empty value leaves the filter cleared, and the panel is still
                        // refreshed at the end.
                        if (args[0] != "")
                            {
                            // When ViewState has a stored filter expression, it is the base the
                            // new criterion is merged into. Otherwise the grid's own expression is
                            // used.
                            if (ViewState["FilterExpression"] != null)
                                {
                                // A time keyword in args[1] becomes a range on "Sub. Date". Any
                                // other args[1] is taken as a column name to match exactly against
                                // args[0].
                                if ((timeFilters).Contains(args[1]))
                                    {
                                    IDictionary<OperandProperty, CriteriaOperator> columns1 = CriteriaColumnAffinityResolver
                                    .SplitByColumns(CriteriaOperator.Parse(ViewState["FilterExpression"].ToString(), new object[] { }));
                                    CriteriaOperator operatorToApply = null;
                                    if (args[1] == "today")
                                        {
                                        DateTime today = DateTime.Today;
                                        // The range runs from 00:00:00 to 23:59:59, so a
                                        // submission stamped exactly at midnight falls inside
                                        // "today"; the same applies to "yesterday".
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, today.Day, 0, 0, 0), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "yesterday")
                                        {
                                        DateTime yesterday = DateTime.Today.AddDays(-1);
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(yesterday.Year, yesterday.Month, yesterday.Day, 0, 0, 0), new DateTime(yesterday.Year, yesterday.Month, yesterday.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "week")
                                        {
                                        DateTime today = DateTime.Today;
                                        // DayOfWeek counts Sunday as 0, so (DayOfWeek + 6) % 7
                                        // gives the days since Monday, and the range starts on the
                                        // Monday of this week, e.g. Sunday the 7th gives Monday
                                        // the 1st.
                                        operatorToApply = new BetweenOperator("Sub. Date", DateTime.Today.AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7)), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "lastweek")
                                        {
                                        DateTime today = DateTime.Today;
                                        // Start is the Monday before this week's Monday and end is
                                        // the Sunday before this week at 23:59:59. For Wednesday
                                        // the 10th (DayOfWeek 3), this gives Monday the 1st to
                                        // Sunday the 7th.
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, today.Day).AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7) - 7), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59).AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7) - 1));
                                        }
                                    else if (args[1] == "month")
                                        {
                                        DateTime month = DateTime.Now;
                                        // The range runs from the first of the month at 00:00 to
                                        // the start of tomorrow. For example, 15 March at 14:00
                                        // gives 1 March 00:00 to 16 March 00:00.
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(month.Year, month.Month, 1), new DateTime(month.Year, month.Month, month.Day).AddDays(1));
                                        }
                                    else if (args[1] == "lastmonth")
                                        {
                                        DateTime today = DateTime.Today;
                                        // First day of the previous month to one second before the
                                        // first of this month. For any date in March this gives 1
                                        // February to the last day of February at 23:59:59, so the
                                        // whole last day falls inside the range.
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, 1).AddMonths(-1), new DateTime(today.Year, today.Month, 1).AddSeconds(-1));
                                        }
                                    else if (args[1] == "year")
                                        {
                                        DateTime today = DateTime.Today;
                                        // Runs from 1 January of this year to the end of today.
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, 1, 1), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "lastyear")
                                        {
                                        DateTime today = DateTime.Today;
                                        // For any date in year Y, gives 1 January of Y-1 to 31
                                        // December of Y-1 at 23:59:59.
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, 1, 1).AddYears(-1), new DateTime(today.Year, 12, 31, 23, 59, 59).AddYears(-1));
                                        }
                                    else if (args[1] == "default")
                                        {
                                        // "default" clears the whole filter, not just the date
                                        // part, and returns after refreshing the panel.
                                        grdReportData.FilterExpression = "";
                                        UpdatePanel1.Update();
                                        return;
                                        }
                                    if (operatorToApply != null)
                                        {
                                        // The date range replaces any existing "Sub. Date"
                                        // criterion; otherwise it is added.
                                        if (!columns1.Keys.Contains(new OperandProperty("Sub. Date")))
                                            {
                                            columns1.Add(new OperandProperty("Sub. Date"), operatorToApply);
                                            }
                                        else
                                            {
                                            columns1[new OperandProperty("Sub. Date")] = operatorToApply;
                                            }
                                        }
                                    // ANDing the per-column operators keeps the other columns'
                                    // criteria and applies the new one alongside them.
                                    grdReportData.FilterExpression = CriteriaOperator.ToString(CriteriaOperator.And(columns1.Values));

                                    }
                                else
                                    {
                                    IDictionary<OperandProperty, CriteriaOperator> columns = CriteriaColumnAffinityResolver
                                   .SplitByColumns(CriteriaOperator.Parse(ViewState["FilterExpression"].ToString(), new object[] { }));
                                    CriteriaOperator operatorToApply = null;
                                    // Exact equality of column args[1] with the text in args[0].
                                    // Like the date case, it replaces any earlier criterion on the
                                    // same column.
                                    operatorToApply = new BinaryOperator(args[1], args[0], BinaryOperatorType.Equal);

                                    if (!columns.Keys.Contains(new OperandProperty(args[1])))
                                        {
                                        columns.Add(new OperandProperty(args[1]), operatorToApply);
                                        }
                                    else
                                        {
                                        columns[new OperandProperty(args[1])] = operatorToApply;
                                        }

                                    grdReportData.FilterExpression = CriteriaOperator.ToString(CriteriaOperator.And(columns.Values));
                                    }

                                }
                            else
                                {
                                // Same keyword handling as above, merged into the grid's current
                                // expression instead of the stored one.
                                if ((timeFilters).Contains(args[1]))
                                    {
                                    IDictionary<OperandProperty, CriteriaOperator> columns2 = CriteriaColumnAffinityResolver
                                    .SplitByColumns(CriteriaOperator.Parse(grdReportData.FilterExpression, new object[] { }));
                                    CriteriaOperator operatorToApply = null;
                                    if (args[1] == "today")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, today.Day, 0, 0, 0), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "yesterday")
                                        {
                                        DateTime yesterday = DateTime.Today.AddDays(-1);
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(yesterday.Year, yesterday.Month, yesterday.Day, 0, 0, 0), new DateTime(yesterday.Year, yesterday.Month, yesterday.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "week")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", DateTime.Today.AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7)), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "lastweek")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, today.Day).AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7) - 7), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59).AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7) - 1));
                                        }
                                    else if (args[1] == "month")
                                        {
                                        DateTime month = DateTime.Now;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(month.Year, month.Month, 1), new DateTime(month.Year, month.Month, month.Day).AddDays(1));
                                        }
                                    else if (args[1] == "lastmonth")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, today.Month, 1).AddMonths(-1), new DateTime(today.Year, today.Month, 1).AddSeconds(-1));
                                        }
                                    else if (args[1] == "year")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, 1, 1), new DateTime(today.Year, today.Month, today.Day, 23, 59, 59));
                                        }
                                    else if (args[1] == "lastyear")
                                        {
                                        DateTime today = DateTime.Today;
                                        operatorToApply = new BetweenOperator("Sub. Date", new DateTime(today.Year, 1, 1).AddYears(-1), new DateTime(today.Year, 12, 31, 23, 59, 59).AddYears(-1));
                                        }
                                    else if (args[1] == "default")
                                        {
                                        grdReportData.FilterExpression = "";
                                        UpdatePanel1.Update();
                                        return;
                                        }
                                    if (operatorToApply != null)
                                        {
                                        if (!columns2.Keys.Contains(new OperandProperty("Sub. Date")))
                                            {
                                            columns2.Add(new OperandProperty("Sub. Date"), operatorToApply);
                                            }
                                        else
                                            {
                                            columns2[new OperandProperty("Sub. Date")] = operatorToApply;
                                            }
                                        }
                                    grdReportData.FilterExpression = CriteriaOperator.ToString(CriteriaOperator.And(columns2.Values));

                                    }
                                else
                                    {
                                    // Same exact-match merge as above, based on the grid's current
                                    // expression.
                                    IDictionary<OperandProperty, CriteriaOperator> columns = CriteriaColumnAffinityResolver
                                   .SplitByColumns(CriteriaOperator.Parse(grdReportData.FilterExpression, new object[] { }));
                                    CriteriaOperator operatorToApply = null;
                                    operatorToApply = new BinaryOperator(args[1], args[0], BinaryOperatorType.Equal);

                                    if (!columns.Keys.Contains(new OperandProperty(args[1])))
                                        {
                                        columns.Add(new OperandProperty(args[1]), operatorToApply);
                                        }
                                    else
                                        {
                                        columns[new OperandProperty(args[1])] = operatorToApply;
                                        }
                                    grdReportData.FilterExpression = CriteriaOperator.ToString(CriteriaOperator.And(columns.Values));
                                    }
                                }
                            }
                        // The grid sits in UpdatePanel1, so only that panel is re-rendered with
                        // the new filter.
                        UpdatePanel1.Update();
                        }
                    }
                }
            catch (Exception ex)
                {
                // Exceptions anywhere in loading or filtering are handed to Common.Error_Display
                // instead of being thrown.
                Common.Error_Display(ex);
                }
            }
        protected void grdReportData_DataBinding(object sender, EventArgs e)
            {
            //Assigning datatable to Gridview before gridview binding
            ASPxGridView dataGrid = (ASPxGridView)sender;
            // The data source is restored only when a table was stored. On every bind, the grid
            // gets back the table from the first load or from GetJsonDataFromDS.
            if (ViewState["SUBMISSIONGRID"] != null)
                {
                dataGrid.DataSource = ViewState["SUBMISSIONGRID"];
                foreach (DataColumn column in ((DataTable)grdReportData.DataSource).Columns)
                    {
                    }
                }
            }


        protected void mnuExporter_ItemClick(object source, DevExpress.Web.MenuItemEventArgs e)
            {
            try
                {
                // The help item shares this menu but produces no file.
                if (e.Item.Name.ToString() == "TIHelpMain")
                    return;
                string strExportFileType, filename = "";
                // The stream, printing system and link are disposed when the block ends, after the
                // bytes have been copied out with ToArray.
                using (MemoryStream stream = new MemoryStream())
                using (PrintingSystem ps = new PrintingSystem())
                using (PrintableComponentLink link = new PrintableComponentLink(ps))
                    {
                    // The link prints the grid through the ASPxGridViewExporter, so the export
                    // follows the grid as it is currently bound.
                    link.Component = exporter;
                    link.Margins.Left = link.Margins.Right = 50;
                    link.Landscape = true;
                    link.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter;
                    // The document must be built before the fit-to-width setting and the export
                    // calls can act on its pages.
                    link.CreateDocument(false);
                    // Fit the document's pages to a certain number of pages.
                    link.PrintingSystem.Document.AutoFitToPagesWidth = 1;
                    DBOperation.clsSQLDBOperation objDbOp = new clsSQLDBOperation(ConString);
                    // The file is named after the decrypted report id, so an id of "42" exported
                    // as PDF downloads as "42.pdf".
                    string EformID = GalbeRio.ModMain.DecryptStringWeb(Request.QueryString["id"], "");
                    switch (e.Item.Name.ToString())
                        {
                        case "TIPDF":
                            filename = EformID + ".pdf";
                            link.ExportToPdf(stream);
                            break;
                        case "TIXLS":
                            filename = EformID + ".xls";
                            link.ExportToXls(stream);
                            break;
                        case "TIXLSX":
                            filename = EformID + ".xlsx";
                            link.ExportToXlsx(stream);
                            break;
                        case "TIRTF":
                            filename = EformID + ".rtf";
                            link.ExportToRtf(stream);
                            break;
                        case "TICSV":
                            filename = EformID + ".csv";
                            link.ExportToCsv(stream);
                            break;
                        }
                    // The content type is looked up from the file name that the chosen case set.
                    strExportFileType = Common.GetMimeType(filename);
                    ReportView.WriteResponse(Response, stream.ToArray(), "attachment", strExportFileType, filename);
                    }

                }

            catch (Exception ex)
                {
                Common.Error_Display(ex);
                }
            }
         
        #endregion
        #region Subroutine and functions
        /// <summary>
        /// Sends filearray as the whole response body with the given disposition ("attachment"
        /// here), content type and file name.
        /// </summary>
        public static void WriteResponse(HttpResponse response, byte[] filearray, string type, string conttype, string filename)
            {
            // Clearing buffered output first keeps any page markup already written out of the
            // downloaded file.
            response.ClearContent();
            response.Buffer = true;
            // Private cacheability lets the browser cache the file but not shared proxies.
            response.Cache.SetCacheability(HttpCacheability.Private);
            response.ContentType = conttype;
            System.Net.Mime.ContentDisposition contentDisposition = new System.Net.Mime.ContentDisposition();
            contentDisposition.FileName = filename;
            contentDisposition.DispositionType = type;
            // ContentDisposition builds the header value, for example "attachment;
            // filename=42.pdf", and handles quoting of the file name.
            response.AddHeader("Content-Disposition", contentDisposition.ToString());
            response.BinaryWrite(filearray);
            // CompleteRequest skips the remaining pipeline events, and SuppressContent keeps
            // the page's own output out of the file after it is flushed.
            HttpContext.Current.ApplicationInstance.CompleteRequest();
            try
                {
                response.Flush();
                response.SuppressContent = true;
                }
            catch (Exception ex)
                {
                Common.Error_Display(ex);
                }
            }
        /// <summary>
        /// Loads all submissions of an eForm, pivots them into the grid and returns the raw data
        /// set. If an error occurs, ds is returned as it stands.
        /// </summary>
        private DataSet getInstanceData(string EformID)
            {
            try
                {
                DBOperation.clsSQLDBOperation clsDB = new clsSQLDBOperation(ConString);
                ArrayList arlParams = new ArrayList();
                ArrayList arlValues = new ArrayList();
                arlParams.Add("EFORMID");
                arlValues.Add(EformID);
                // As used below, table 0 has one row per instance (EFORMINSTANCEID, optional
                // CUSTOMID), and table 1 has one row per stored field value (EFORMINSTANCEID,
                // COLNAMEID, COLVALUE, COLTYPE, "Sub. Date").
                ds = clsDB.storeProcedureDataset("WEBEFORM_GETALLINSTANCES", arlParams, arlValues);
                arlParams.Clear();
                arlValues.Clear();
                // ORDERID numbers table 1's rows 1, 2, 3… in the order returned. It serves as the
                // primary key and as the sort that gives cols its first-seen order.
                ds.Tables[1].Columns.Add("ORDERID", System.Type.GetType("System.Int32"));
                DataColumn[] Keys = new DataColumn[1];
                Keys[0] = ds.Tables[1].Columns["ORDERID"];
                for (int i = 0; i < ds.Tables[1].Rows.Count; i++)
                    ds.Tables[1].Rows[i]["ORDERID"] = i + 1;
                ds.Tables[1].PrimaryKey = Keys;
                // AcceptChanges marks the numbered rows as unchanged, so the added ORDERID values
                // are not left as pending edits.
                ds.Tables[1].AcceptChanges();
                // This call also rebinds the grid to the pivoted table and stores that table in
                // ViewState.
                GetJasonData = GetJsonDataFromDS(ds);
                }
            catch (Exception ex)
                {
                Common.Error_Display(ex);
                }
            return ds;
            }
        /// <summary>
        /// Pivots table 1 so that each instance becomes one row, with a column per field key. It
        /// then cleans up multi-value cells, adds CUSTOMID, binds the grid and returns the table as
        /// JSON.
        /// </summary>
        public Object GetJsonDataFromDS(DataSet ds)
            {
            try
                {
                // Fills cols and columnCount from the field ds, which getInstanceData sets to the
                // same set passed in.
                GetMaxColumnCount();
                jsonTable = new DataTable();
                jsonColModelTable = new DataTable();
                jsonColModelTable.Columns.Add("Name");
                jsonColModelTable.Columns.Add("Index");
                DataRow drCol;
                for (int i = 0; i < columnCount; i++)
                    {
                    drCol = jsonColModelTable.NewRow();
                    drCol["Name"] = cols[i].ToString();
                    drCol["Index"] = cols[i].ToString();
                    jsonColModelTable.Rows.Add(drCol);
                    jsonTable.Columns.Add(cols[i].ToString());
                    // The trailing comma is removed below: cols EFORMINSTANCEID, DATE, Q1 first
                    // give "EFORMINSTANCEID,DATE,Q1,", then "]" is appended and ",]" stripped,
                    // leaving "EFORMINSTANCEID,DATE,Q1".
                    if (i == 0)
                        jsonCols = cols[i].ToString() + ",";
                    else
                        jsonCols += cols[i].ToString() + ",";
                    }
                jsonCols += "]";
                jsonCols = jsonCols.Replace(",]", "");
                DataRow drInstances;
                for (int v = 0; v < ds.Tables[0].Rows.Count; v++)
                    {
                    drInstances = jsonTable.NewRow();
                    // FormulaTable rows are read here, unlike in GetMaxColumnCount, but they only
                    // fill a cell if a column with the same key was created from another row type.
                    DataRow[] drPanelData = ds.Tables[1].Select("EFORMINSTANCEID =" + ds.Tables[0].Rows[v]["EFORMINSTANCEID"].ToString() + " AND COLTYPE <> 'Signature'");
                    if (drPanelData.Length > 0)
                        {
                        for (int p1 = 0; p1 < drPanelData.Length; p1++)  // Row  within data table.
                            {
                            for (int w = 0; w < jsonTable.Columns.Count; w++)
                                {
                                // The ID and the MM/dd/yyyy date are rewritten on every pass with
                                // values from the same instance, so the row ends up with them
                                // whenever any field row exists.
                                drInstances["EFORMINSTANCEID"] = drPanelData[p1]["EFORMINSTANCEID"];
                                drInstances["DATE"] = Convert.ToDateTime(drPanelData[p1]["Sub. Date"]).ToString("MM/dd/yyyy");
                                // Values match a column by the part of COLNAMEID before the
                                // first ".", the same key cols is built from, so dotted
                                // COLNAMEIDs land in their shared column.
                                if (jsonTable.Columns[w].Caption.ToString() == drPanelData[p1]["COLNAMEID"].ToString().Split('.').First())
                                    {
                                    // When several COLNAMEIDs share a key, the later row in the
                                    // select order overwrites the earlier value.
                                    drInstances[drPanelData[p1]["COLNAMEID"].ToString().Split('.').First()] = drPanelData[p1]["COLVALUE"];
                                    break;
                                    }
                                }
                            }
                        }
                    // An instance with no non-signature field rows keeps an empty ID and is left
                    // out of the table.
                    if (drInstances["EFORMINSTANCEID"].ToString() != "")
                        jsonTable.Rows.Add(drInstances);
                    }
                }
            catch (Exception ex)
                {
                Common.Error_Display(ex);
                // On failure a plain object is returned, and the grid and ViewState are left as
                // they were.
                return new object();
                }
            // cols is rebuilt from jsonTable's captions, which are the same names in the same
            // order.
            cols.Clear();
            for (int c = 0; c < jsonTable.Columns.Count; c++)
                {
                cols.Add(jsonTable.Columns[c].Caption.ToString());
                }
            grdReportData.BeginUpdate();
            // Clearing the columns between BeginUpdate and EndUpdate lets the grid create its
            // columns afresh from jsonTable when it binds.
            grdReportData.Columns.Clear();
            grdReportData.DataSource = jsonTable;
            for (int j = 0; j < jsonTable.Rows.Count; j++)
                {
                for (int k = 0; k < jsonTable.Columns.Count; k++)
                    {
                    // Multi-value answers stored as ♦-separated text become comma lists, and one
                    // trailing separator is dropped: "Red♦Blue♦" becomes "Red,Blue".
                    if (jsonTable.Rows[j][k].ToString().Contains('♦'))
                        {
                        jsonTable.Rows[j][k] = jsonTable.Rows[j][k].ToString().Replace('♦', ',');
                        if (jsonTable.Rows[j][k].ToString().EndsWith(","))
                            jsonTable.Rows[j][k] = jsonTable.Rows[j][k].ToString().Substring(0, jsonTable.Rows[j][k].ToString().Length - 1);
                        }
                    }
                }

            // CUSTOMID is added after the ♦ clean-up, so it keeps its text unchanged. Each
            // instance row is matched to table 0 by EFORMINSTANCEID.
            if (ds.Tables[0].Columns.Contains("CUSTOMID"))
                {
                jsonTable.Columns.Add("CUSTOMID");
                for (int k = 0; k < ds.Tables[0].Rows.Count; k++)
                    {
                    for (int j = 0; j < jsonTable.Rows.Count; j++)
                        {
                        if (jsonTable.Rows[j]["EFORMINSTANCEID"].ToString() == ds.Tables[0].Rows[k]["EFORMINSTANCEID"].ToString())
                            {
                            jsonTable.Rows[j]["CUSTOMID"] = ds.Tables[0].Rows[k]["CUSTOMID"].ToString();
                            }
                        }
                    }
                }
            grdReportData.EndUpdate();
            //Assigning datatable to Gridview before gridview binding
            ViewState["SUBMISSIONGRID"] = grdReportData.DataSource;
            grdReportData.DataBind();
            return DataTableToJSONWithJSONNet(jsonTable);
            }
        /// <summary>
        /// Collects the column keys for the pivot: EFORMINSTANCEID and DATE first, then each field
        /// key in the order it first appears.
        /// </summary>
        void GetMaxColumnCount()
            {
            try
                {
                cols = new List<string>();
                cols.Add("EFORMINSTANCEID");
                cols.Add("DATE");
                // columnCount is added to, not reset, so it matches cols only when it starts at
                // zero.
                columnCount = columnCount + 2;
                string sortExpression = "ORDERID ASC";

                DataRow[] dr;
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {

                    // Sorting by ORDERID keeps keys in the stored order. Signature and
                    // FormulaTable rows never create columns.
                    dr = ds.Tables[1].Select("EFORMINSTANCEID =" + ds.Tables[0].Rows[i]["EFORMINSTANCEID"].ToString() + " AND COLTYPE <> 'Signature' AND COLTYPE <> 'FormulaTable'", sortExpression);

                    for (int j = 0; j < dr.Length; j++)
                        {
                        // The key is the text before the first ".", and repeats are skipped. For
                        // example, instance 1 with Q1 and Q2.a and instance 2 with Q2.b and Q3
                        // give Q1, Q2, Q3 after the first two keys.
                        if (cols.Exists(element => element == dr[j]["COLNAMEID"].ToString().Split('.').First()) == false)
                            {
                            cols.Add(dr[j]["COLNAMEID"].ToString().Split('.').First());
                            columnCount = columnCount + 1;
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
        /// Serializes the table with Json.NET as an array of row objects keyed by column name and
        /// returns the string as an object. On error it returns a plain object.
        /// </summary>
        public object DataTableToJSONWithJSONNet(DataTable dt)
            {
            object data = new object();
            try
                {
                string json = String.Empty;
                json = JsonConvert.SerializeObject(dt);
                // The verbatim pattern matches the escaped backslash-r-backslash-n text inside the
                // JSON, so line breaks within cell values are removed and the other characters are
                // kept.
                if (json.Contains(@"\r\n"))
                    json = json.Replace(@"\r\n", "");
                data = json;
                return data;
                }
            catch (Exception ex)
                {
                Common.Error_Display(ex);
                }

            return data;
            }
        #endregion
        }
    }
