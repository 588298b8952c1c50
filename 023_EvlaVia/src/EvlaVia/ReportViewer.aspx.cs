/*
 * Builds a printable report on postback: a report name from the request picks how the
 * ASPxGridView_report grid is filled, then the grid's exporter is wrapped in an XtraReport with
 * header, detail and footer bands and shown in ASPxDocumentViewer1. TIReportCount names load
 * counts through GetData and gain a chart section from GetChart, placed ahead of the grid pages.
 * TIReportList names load listings through GetData. Any other name is a saved report whose
 * criteria fillsearchforreport runs as a search. The fields reportname and rep carry state from
 * Page_Load into GetData, GetChart and the export handler, so both must be set first.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Web;
using DevExpress.XtraCharts;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using JalraVex;
using EvlaVia.Classes;

namespace EvlaVia
{
    public partial class ReportViewer : System.Web.UI.Page
    {
        private Main m = new Main();
        /// <summary>
        /// Settings of the saved report named by reportname, loaded through GetReportInfo.
        /// Page_Load assigns it on every postback, so ASPxGridViewExporter1_RenderBrick can read
        /// its COLUMNDETAILS while the grid is exported. Before Page_Load assigns it, it is null,
        /// which that handler checks for.
        /// </summary>
        Report_Master rep;
        /// <summary>
        /// Trimmed value of the reportName request item, set in Page_Load before GetData, GetChart
        /// and the export handler run. All three branch on it by exact, case-sensitive comparison,
        /// so a name that differs only in case takes the saved-report path.
        /// </summary>
        public string reportname;
        /// <summary>
        /// The comma-separated Param2 value split into pieces. Page_Load fills it for list reports,
        /// and GetData fills it again for TIReportListReport1 and TIReportListReport3.
        /// </summary>
        public string[] rptselectvalue;
        /// <summary>
        /// Param2 split the same way, used only by GetData for TIReportListReport5.
        /// </summary>
        public string[] rptselectvalue1;

        /// <summary>
        /// Report that GetChart fills with the chart band and returns. Page_Load then adds title
        /// and footer bands to it and appends the grid pages.
        /// </summary>
        XtraReport ChartReport = new XtraReport();
        /// <summary>
        /// Main report built in Page_Load. Its pages hold the exported grid, and for count reports
        /// they are appended after the chart pages.
        /// </summary>
        XtraReport rpt = new XtraReport();
        /// <summary>
        /// Width of the pie chart control, read in GetChart right after the control is created and
        /// before GetChart sizes it to 500 by 300.
        /// </summary>
        public float chartwidth;
        private PrinterSettings prnSettings;
        XtraReport xtrReport = new XtraReport();

        /// <summary>
        /// Runs before Page_Load, so both cultures are in place when Resources.Resource captions
        /// are read and when date columns are formatted with the g pattern in fillsearchforreport.
        /// The culture name comes from the LNCulture app setting. Passing false ignores user
        /// overrides of that culture on the server, and a missing setting makes the CultureInfo
        /// constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Only the login check happens on the first request, so no report is built then. The
        /// report is built when the page posts back carrying reportName, plus Param2 for list
        /// reports. The steps run in a fixed order: fill and caption the grid, build header, detail
        /// and footer bands on rpt, call CreateDocument, then either wrap the result with the chart
        /// pages or hand rpt straight to the viewer.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // The login check runs on both paths, before any request value is read.
                    Common.CheckUserLogin();

                }
                else
                {
                    Common.CheckUserLogin();
                    // Request searches the query string, form, cookies and server variables in
                    // turn. If reportName is in none of them, Trim is called on null, and the
                    // resulting exception reaches the catch below and is thrown again.
                    reportname = Request["reportName"].Trim();
                    if (reportname == "TIReportCountReport1" || reportname == "TIReportCountReport2" || reportname == "TIReportCountReport3" || reportname == "TIReportCountReport4" || reportname == "TIReportCountReport5")
                    {
                        // Count reports bind the DataSet from GetData, whose table supplies the
                        // generic Column1, Column2 and Column3 names captioned below. Column1 gets
                        // the serial-number caption for all five count reports.
                        DataSet data = GetData();
                        ASPxGridView_report.DataSource = data;
                        ASPxGridView_report.DataBind();
                        // This caption applies to all five count reports. Each branch below then
                        // sets rpt.Name and its own captions.
                        ASPxGridView_report.Columns["Column1"].Caption = Resources.Resource.RVsrno.ToString();

                        // Each count report adds a Sum total under its count column. The footer
                        // must be switched on, or the total row is not shown. Report 5 sums
                        // Column3, because its Column2 holds the status labels that GetData writes
                        // in.
                        if (reportname == "TIReportCountReport1")
                        {
                            rpt.Name = Resources.Resource.RVadcount1.ToString();
                            ASPxGridView_report.Settings.ShowFooter = true;
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "Column2";
                            item.ShowInColumn = "Column2";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Sum;
                            // Total:{0} puts the sum in place of {0}, so counts of 3, 5 and 2 show
                            // Total:10.
                            item.DisplayFormat = "Total:{0}";
                            ASPxGridView_report.TotalSummary.Add(item);
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVcnt.ToString();
                            ASPxGridView_report.Columns["DOCUMENTEXTENSION"].Caption = Resources.Resource.RVdoce.ToString();
                            // Only report 1 centres the count cells in the browser grid. Export
                            // alignment for Column2 is set separately in
                            // ASPxGridViewExporter1_RenderBrick.
                            ASPxGridView_report.Columns["Column2"].CellStyle.HorizontalAlign = HorizontalAlign.Center;
                        }
                        else if (reportname == "TIReportCountReport3")
                        {
                            rpt.Name = Resources.Resource.RVadcount3.ToString();
                            ASPxGridView_report.Settings.ShowFooter = true;
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "Column2";
                            item.ShowInColumn = "Column2";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Sum;
                            item.DisplayFormat = "Total:{0}";
                            ASPxGridView_report.TotalSummary.Add(item);
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVcnt.ToString();
                            ASPxGridView_report.Columns["USERNAME"].Caption = Resources.Resource.RVun.ToString();
                        }
                        else if (reportname == "TIReportCountReport2")
                        {
                            rpt.Name = Resources.Resource.RVadcount2.ToString();
                            ASPxGridView_report.Settings.ShowFooter = true;
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "Column2";
                            item.ShowInColumn = "Column2";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Sum;
                            item.DisplayFormat = "Total:{0}";
                            ASPxGridView_report.TotalSummary.Add(item);
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVcnt.ToString();
                            ASPxGridView_report.Columns["FOLDERNAME"].Caption = Resources.Resource.RVcab.ToString();
                        }
                        else if (reportname == "TIReportCountReport4")
                        {
                            rpt.Name = Resources.Resource.RVadcount4.ToString();
                            ASPxGridView_report.Settings.ShowFooter = true;
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "Column2";
                            item.ShowInColumn = "Column2";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Sum;
                            item.DisplayFormat = "Total:{0}";
                            ASPxGridView_report.TotalSummary.Add(item);
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVcnt.ToString();
                            ASPxGridView_report.Columns["USERNAME"].Caption = Resources.Resource.Rvusername.ToString();
                        }
                        else if (reportname == "TIReportCountReport5")
                        {
                            rpt.Name = Resources.Resource.RVadcount5.ToString();
                            ASPxGridView_report.Settings.ShowFooter = true;
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "Column3";
                            item.ShowInColumn = "Column3";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Sum;
                            item.DisplayFormat = "Total:{0}";
                            ASPxGridView_report.TotalSummary.Add(item);
                            ASPxGridView_report.Columns["Column3"].Caption = Resources.Resource.RVcnt.ToString();
                            // Here Column2 is the status label text, captioned with RVocsum, while
                            // Column3 carries the count.
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVocsum.ToString();
                        }
                    }
                    else if (reportname == "TIReportListReport1" || reportname == "TIReportListReport2" || reportname == "TIReportListReport3" || reportname == "TIReportListReport4" || reportname == "TIReportListReport5")
                    {
                        // Param2 is read for every list report, and as with reportName, a missing
                        // value makes Trim throw. The split result is stored here, but GetData
                        // reads Param2 again itself.
                        rptselectvalue = Request["Param2"].Trim().Split(',');
                        DataSet dsdata = GetData();
                        // List reports bind the first table directly rather than the whole
                        // DataSet.
                        ASPxGridView_report.DataSource = dsdata.Tables[0];
                        ASPxGridView_report.DataBind();
                        if (reportname == "TIReportListReport1")
                        {
                            rpt.Name = Resources.Resource.RVadlist1.ToString();
                            // This caption is a fixed English string, not a resource. The styling
                            // loop further down matches exactly this text to leave the column
                            // unstyled, so both places must change together.
                            ASPxGridView_report.Columns["USERNAME"].Caption = "Checkout By";
                            // Grouping by USERNAME puts each user's rows under a group row, and
                            // the Count summary shows how many rows each group has.
                            ASPxGridView_report.GroupBy(ASPxGridView_report.Columns["USERNAME"]);
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "USERNAME";
                            item.DisplayFormat = "{0}";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Count;
                            ASPxGridView_report.GroupSummary.Add(item);
                            // VisibleIndex -1 takes the column out of the visible order without
                            // removing it, so the grouping by it still applies.
                            ASPxGridView_report.Columns["USERNAME"].VisibleIndex = -1;
                            ASPxGridView_report.Columns["Column1"].Caption = Resources.Resource.RVloc.ToString();
                            ASPxGridView_report.Columns["FILENAME"].Caption = Resources.Resource.RVfn.ToString();
                        }
                        else if (reportname == "TIReportListReport2")
                        {
                            // PROFILE NAME is hidden but still gets a caption below, so it keeps a
                            // readable header if it is shown again.
                            ASPxGridView_report.Columns["PROFILE NAME"].Visible = false;
                            rpt.Name = Resources.Resource.RVadlist2.ToString();
                            ASPxGridView_report.Columns["DOC_NAME"].Caption = Resources.Resource.RVfn.ToString();
                            ASPxGridView_report.Columns["DOC_LOCATION"].Caption = Resources.Resource.RVloc.ToString();
                            ASPxGridView_report.Columns["DOC_DESCRIPITON"].Caption = Resources.Resource.Cap_Description.ToString();
                            ASPxGridView_report.Columns["PROFILE NAME"].Caption = Resources.Resource.RVpname.ToString();
                            ASPxGridView_report.Columns["SYSTEM_ID"].Caption = Resources.Resource.RVdid.ToString();
                        }
                        else if (reportname == "TIReportListReport3")
                        {
                            rpt.Name = Resources.Resource.RVadlist3.ToString();
                            // Same grouping as report 1, keyed by owner. The column's caption must
                            // stay Rvownername for the styling loop below to skip it.
                            ASPxGridView_report.GroupBy(ASPxGridView_report.Columns["USERNAME"]);
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "USERNAME";
                            item.DisplayFormat = "{0}";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Count;
                            ASPxGridView_report.GroupSummary.Add(item);
                            ASPxGridView_report.Columns["USERNAME"].Caption = Resources.Resource.Rvownername.ToString();
                            ASPxGridView_report.Columns["FILENAME"].Caption = Resources.Resource.RVfn.ToString();
                            ASPxGridView_report.Columns["LOCATION"].Caption = Resources.Resource.RVloc.ToString();
                            // Report 3 hides its group column with Visible = false, while report 1
                            // uses VisibleIndex -1. Either way, the group rows still show the
                            // grouped value.
                            ASPxGridView_report.Columns["USERNAME"].Visible = false;
                        }
                        else if (reportname == "TIReportListReport4")
                        {
                            rpt.Name = Resources.Resource.RVadlist4.ToString();
                            // Report 4 uses Column2 for the location, which is why the export
                            // handler exempts TIReportListReport4 from centring Column2.
                            ASPxGridView_report.Columns["Column1"].Caption = Resources.Resource.RVsrno.ToString();
                            ASPxGridView_report.Columns["Column2"].Caption = Resources.Resource.RVloc.ToString();
                            ASPxGridView_report.Columns["FILENAME"].Caption = Resources.Resource.RVfn.ToString();
                            ASPxGridView_report.Columns["VERSIONS"].Caption = Resources.Resource.RVver.ToString();
                        }
                        else if (reportname == "TIReportListReport5")
                        {
                            rpt.Name = Resources.Resource.RVadlist5.ToString();
                            // Report 5 groups by GROUPNAME but counts USERNAME values per group.
                            // The GROUPNAME column itself is hidden later, after the styling loop.
                            ASPxGridView_report.GroupBy(ASPxGridView_report.Columns["GROUPNAME"]);
                            ASPxSummaryItem item = new ASPxSummaryItem();
                            item.FieldName = "USERNAME";
                            item.DisplayFormat = "{0}";
                            item.SummaryType = DevExpress.Data.SummaryItemType.Count;
                            ASPxGridView_report.GroupSummary.Add(item);
                            ASPxGridView_report.Columns["GROUPNAME"].Caption = Resources.Resource.RvGroupName.ToString();
                            ASPxGridView_report.Columns["USERNAME"].Caption = Resources.Resource.RvUserName1.ToString();
                            ASPxGridView_report.Columns["FULLNAME"].Caption = Resources.Resource.RvFullName.ToString();
                            ASPxGridView_report.Columns["USERDESC"].Caption = Resources.Resource.RvUserDesc.ToString();
                        }
                    }
                    else
                    {
                        // Saved reports load rep here so its row colours and search criteria can
                        // be used. The exporter gets the even-row colour on alternating cells and
                        // the odd-row colour on the rest. fillsearchforreport then runs the search
                        // and lays out the columns.
                        rep = new Report_Master();
                        // Alternating-row styling is switched on for the browser grid of saved
                        // reports only.
                        ASPxGridView_report.Styles.AlternatingRow.Enabled = DevExpress.Utils.DefaultBoolean.True;

                        rep.GetReportInfo(reportname);
                        ASPxGridViewExporter1.Styles.AlternatingRowCell.BackColor = rep.EVENROW_COLOR;
                        ASPxGridViewExporter1.Styles.Cell.BackColor = rep.ODDROW_COLOR;
                        fillsearchforreport(rep);
                    }
                    // Letter paper is set for every report type before any band widths are
                    // computed from PageWidth below.
                    rpt.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter;
                    // rep is loaded again for every report name, including count and list names,
                    // so rep is non-null for the header code and for
                    // ASPxGridViewExporter1_RenderBrick. For saved reports this replaces the
                    // instance filled above with a fresh one for the same name.
                    rep = new Report_Master();
                    rep.GetReportInfo(reportname);
                    if (reportname == "TIReportListReport2")
                    {
                        // AutoFitToPagesWidth = 1 scales the printed document for this report
                        // only, so its content fits one page across.
                        rpt.PrintingSystem.Document.AutoFitToPagesWidth = 1;
                    }

                    #region Header
                    // Created for every report type, but only the saved-report header below places
                    // it in a band. Its Text is assigned further down from the count and list
                    // names.
                    XRLabel labelTitle = new XRLabel();
                    // The page header with orientation, logo, header text and title is built only
                    // for saved reports. Count and list reports print without it.
                    if (!((reportname.StartsWith("TIReportCount")) || (reportname.StartsWith("TIReportList"))))
                    {

                        // Orientation comes from the saved report's PAGEORIENTATION. Count and
                        // list reports keep the default portrait layout.
                        if (rep.PAGEORIENTATION == JalraVex.IReport_Master.PAGE_ORIENTATION.LANDSCAPE)
                        {
                            rpt.Landscape = true;
                        }
                        else
                        {
                            rpt.Landscape = false;
                        }

                        // A page header band prints at the top of every page of the report.
                        DevExpress.XtraReports.UI.PageHeaderBand ReportHeader = new DevExpress.XtraReports.UI.PageHeaderBand();
                        ReportHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft;
                        // A height of 100 leaves room for the logo, which starts at y 30 and is 40
                        // high, so it ends at 70.
                        ReportHeader.HeightF = 100;

                        DBOperation.clsSQLDBOperation obj = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        // The logo is the single REPORT_IMAGE value from the SETTING table. The as
                        // cast yields null when the returned value is not a byte array, and the
                        // logo is then left out.
                        byte[] bitmap = obj.cmdExecuteScalar("SELECT REPORT_IMAGE FROM SETTING", false) as byte[];

                        XRPictureBox xrpicLogo = new XRPictureBox();
                        if ((bitmap != null) && bitmap.Length > 0)
                        {
                            // Squeeze shrinks a larger image to fit the 130 by 40 box but leaves a
                            // smaller one at its own size.
                            xrpicLogo.SizeF = new System.Drawing.SizeF(130, 40F);
                            xrpicLogo.Sizing = ImageSizeMode.Squeeze;
                            xrpicLogo.LocationF = new System.Drawing.Point(2, 30);
                            xrpicLogo.Image = ByteImageConverter.FromByteArray(bitmap);
                            ReportHeader.Controls.Add(xrpicLogo);
                        }

                        XRLabel xrHeader1 = new XRLabel();
                        xrHeader1.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                        xrHeader1.Text = rep.REPORTHEADER.ToString();

                        // With a logo, the header text width is the printable width less the logo
                        // and a 50-unit gap. For example, with a page width of 850 and margins of
                        // 100 each, it is 850 - 200 - 130 - 50 = 470 starting at x 140. Without a
                        // logo it is 850 - 200 - 50 = 600 starting at x 10.
                        if((bitmap != null) && bitmap.Length > 0)
                        {
                            xrHeader1.WidthF = rpt.PageWidth - rpt.Margins.Left - rpt.Margins.Right - xrpicLogo.WidthF - 50;
                            xrHeader1.LocationF = new System.Drawing.PointF(140, 30);
                        }
                        else
                        {
                            xrHeader1.WidthF = rpt.PageWidth - rpt.Margins.Left - rpt.Margins.Right - 50;
                            xrHeader1.LocationF = new System.Drawing.PointF(10, 30);
                        }
                        // MiddleRight pushes the header text against the right edge of its box,
                        // away from the logo.
                        xrHeader1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight;
                        // This keeps the header text x position chosen above: 140 with a logo,
                        // or 10 for the layout without a logo.
                        xrHeader1.LocationF = new System.Drawing.PointF(xrHeader1.LocationF.X, 30);
                        ReportHeader.Controls.Add(xrHeader1);


                        labelTitle.Font = new System.Drawing.Font("Times New Roman", 14, System.Drawing.FontStyle.Bold);
                        // The title spans the full printable width, so MiddleCenter centres it on
                        // the page.
                        labelTitle.WidthF = rpt.PageWidth - (rpt.Margins.Left + rpt.Margins.Right);
                        labelTitle.TextAlignment = TextAlignment.MiddleCenter;
                        ReportHeader.Controls.Add(labelTitle);

                        rpt.Bands.Add(ReportHeader);
                    }

                    // For count and list reports, every visible grid column gets bold cells and a
                    // brown header. The exception is the grouping column of list reports 1 and 3,
                    // which is found by its caption.
                    if ((reportname.StartsWith("TIReportCount")) || (reportname.StartsWith("TIReportList")))
                    {
                        foreach (GridViewColumn clm in ASPxGridView_report.VisibleColumns)
                        {
                            // Both caption tests also check reportname, so a column with one of
                            // these captions in any other report is still styled.
                            if (!((reportname == "TIReportListReport1") && (clm.Caption == "Checkout By")) && !((reportname == "TIReportListReport3") && (clm.Caption == Resources.Resource.Rvownername.ToString())))
                            {
                                clm.CellStyle.Font.Bold = true;
                                clm.HeaderStyle.BackColor = System.Drawing.Color.Brown;
                            }
                        }
                    }
                    // GROUPNAME is hidden only after the loop above, so it was styled as a visible
                    // column. The grouping stays in effect with the column hidden.
                    if (reportname == "TIReportListReport5")
                    {
                        ASPxGridView_report.Columns["GROUPNAME"].VisibleIndex = -1;
                    }
                    // Title text for count and list reports, matching the names given to rpt
                    // above.
                    if (reportname == "TIReportCountReport1")
                    {
                        labelTitle.Text = Resources.Resource.RVadcount1.ToString();
                    }
                    else if (reportname == "TIReportCountReport2")
                    {
                        labelTitle.Text = Resources.Resource.RVadcount2.ToString();
                    }
                    else if (reportname == "TIReportCountReport3")
                    {
                        labelTitle.Text = Resources.Resource.RVadcount3.ToString();
                    }
                    else if (reportname == "TIReportCountReport4")
                    {
                        labelTitle.Text = Resources.Resource.RVadcount4.ToString();
                    }
                    else if (reportname == "TIReportCountReport5")
                    {
                        labelTitle.Text = Resources.Resource.RVadcount5.ToString();
                    }
                    else if (reportname == "TIReportListReport1")
                    {
                        labelTitle.Text = Resources.Resource.RVadlist1.ToString();
                    }
                    else if (reportname == "TIReportListReport2")
                    {
                        labelTitle.Text = Resources.Resource.RVadlist2.ToString();
                    }
                    else if (reportname == "TIReportListReport3")
                    {
                        labelTitle.Text = Resources.Resource.RVadlist3.ToString();
                    }
                    else if (reportname == "TIReportListReport4")
                    {
                        labelTitle.Text = Resources.Resource.RVadlist4.ToString();
                    }
                    else if (reportname == "TIReportListReport5")
                    {
                        labelTitle.Text = Resources.Resource.RVadlist5.ToString();
                    }
                    #endregion Header
                    // The detail band holds a PrintableComponentContainer whose component is
                    // ASPxGridViewExporter1. The grid is therefore printed inside the report with
                    // its current binding, grouping, summaries and captions.
                    DetailBand DetailID = new DetailBand();
                    PrintableComponentContainer gridContainer = new PrintableComponentContainer();
                    gridContainer.PrintableComponent = ASPxGridViewExporter1;
                    // Saved reports get a title label at the top of the detail band, and the grid
                    // is moved down to y 35 to sit under it. Count and list reports keep the grid
                    // at the band's origin.
                    if (!(reportname.StartsWith("TIReportCount") || reportname.StartsWith("TIReportList")))
                    {
                        if (!(reportname.StartsWith("TIReportCount") || reportname.StartsWith("TIReportList")))
                        {
                            DetailID.TextAlignment = TextAlignment.TopCenter;
                            XRLabel labelTitle1 = new XRLabel();
                            labelTitle1.Font = new System.Drawing.Font("Times New Roman", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));

                            // The title text is the saved report's REPORTTITLE, spread across the
                            // printable width and centred.
                            labelTitle1.Text = rep.REPORTTITLE.ToString();
                            labelTitle1.WidthF = rpt.PageWidth - (rpt.Margins.Left + rpt.Margins.Right);
                            labelTitle1.TextAlignment = TextAlignment.MiddleCenter;
                            DetailID.Controls.Add(labelTitle1);
                        }
                        gridContainer.LocationF = new System.Drawing.PointF(2, 35f);
                    }
                    gridContainer.Name = "gridContainer";
                    DetailID.Controls.Add(gridContainer);
                    rpt.Bands.Add(DetailID);


                    // FOOTER.
                    DevExpress.XtraReports.UI.PageFooterBand ReportFooter = new DevExpress.XtraReports.UI.PageFooterBand();
                    // Every report gets a 30-unit footer. Saved reports add their REPORTFOOTER
                    // text across the printable width.
                    ReportFooter.HeightF = 30;
                    if (!(reportname.StartsWith("TIReportCount") || reportname.StartsWith("TIReportList")))
                    {
                        XRLabel xrFooter1 = new XRLabel();
                        xrFooter1.Text = rep.REPORTFOOTER.ToString();
                        xrFooter1.WidthF = rpt.PageWidth - (rpt.Margins.Left + rpt.Margins.Right);
                        xrFooter1.TextAlignment = TextAlignment.MiddleCenter;
                        ReportFooter.Controls.Add(xrFooter1);
                    }
                    // The four footer labels sit on one line at y 60, each starting where the
                    // previous one ends. lblReportGen starts at x 1.58 and, with width 79.55, ends
                    // near 81; XrLabel3 runs from 81 to 120; XrLabel4 runs from 120 to 166;
                    // XrLabel5 starts at 166. Moving one label means shifting the others.
                    XRLabel labelD = new XRLabel();
                    labelD.BorderColor = System.Drawing.Color.Empty;
                    labelD.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                    // The colour is red 192 with green and blue at 0.
                    labelD.ForeColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Convert.ToByte(192)), Convert.ToInt32(Convert.ToByte(0)), Convert.ToInt32(Convert.ToByte(0)));
                    labelD.LocationFloat = new DevExpress.Utils.PointFloat(81F, 60F);
                    labelD.Name = "XrLabel3";
                    labelD.SizeF = new System.Drawing.SizeF(39F, 23F);
                    labelD.StylePriority.UseBorderColor = true;
                    labelD.StylePriority.UseFont = false;
                    labelD.StylePriority.UseForeColor = false;
                    labelD.Text = "DOCS";
                    labelD.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight;

                    XRLabel labelO = new XRLabel();
                    labelO.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                    labelO.ForeColor = System.Drawing.Color.Black;
                    labelO.LocationFloat = new DevExpress.Utils.PointFloat(120F, 60F);
                    labelO.Name = "XrLabel4";
                    labelO.SizeF = new System.Drawing.SizeF(46F, 23F);
                    labelO.StylePriority.UseFont = false;
                    labelO.StylePriority.UseForeColor = false;
                    labelO.Text = "VAULT";
                    labelO.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                    XRLabel labelDS = new XRLabel();
                    labelDS.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                    labelDS.ForeColor = System.Drawing.Color.Gray;
                    labelDS.LocationFloat = new DevExpress.Utils.PointFloat(166F, 60F);
                    labelDS.Name = "XrLabel5";
                    labelDS.SizeF = new System.Drawing.SizeF(166.011337F, 23F);
                    labelDS.StylePriority.UseFont = false;
                    labelDS.StylePriority.UseForeColor = false;
                    labelDS.Text = "Document Management.";
                    labelDS.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                    XRLabel labelreport = new XRLabel();
                    labelreport.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                    labelreport.ForeColor = System.Drawing.Color.Gray;
                    labelreport.LocationFloat = new DevExpress.Utils.PointFloat(1.58329177F, 60F);
                    labelreport.Name = "lblReportGen";
                    labelreport.Padding = new DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F);
                    labelreport.SizeF = new System.Drawing.SizeF(79.55296F, 23F);
                    labelreport.StylePriority.UseFont = false;
                    labelreport.StylePriority.UseForeColor = false;
                    labelreport.Text = "Generated by:";
                    labelreport.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                    ReportFooter.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] { labelD, labelO, labelDS, labelreport });
                    // rpt now has its detail and footer bands, plus the page header for saved
                    // reports.
                    rpt.Bands.Add(ReportFooter);

                    // CreateDocument renders rpt's pages now, so every grid change must be made
                    // before this call. For count reports these pages are later appended to the
                    // chart report.
                    rpt.CreateDocument();

                    // Count reports print the charts first. GetChart builds a report with the
                    // chart band, this code adds a title header and a footer and renders it, and
                    // then the grid pages of rpt are appended.
                    if (reportname == "TIReportCountReport1" || reportname == "TIReportCountReport2" || reportname == "TIReportCountReport3" || reportname == "TIReportCountReport4" || reportname == "TIReportCountReport5")
                    {
                        XtraReport Chart1 = GetChart();
                        // Letter paper matches the paper set on rpt.
                        Chart1.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter;
                        Chart1.TextAlignment = TextAlignment.MiddleCenter;
                        DetailBand DetailID2 = new DetailBand();
                        DetailID2.TextAlignment = TextAlignment.MiddleCenter;
                        PageHeaderBand header = new PageHeaderBand();
                        header.TextAlignment = TextAlignment.MiddleCenter;
                        header.HeightF = 30;

                        XRLabel labelReportName = new XRLabel();
                        // The title text and report name follow reportname, as they do for rpt
                        // above.
                        if (reportname == "TIReportCountReport1")
                        {
                            labelReportName.Text = Resources.Resource.RVadcount1.ToString();
                            Chart1.Name = Resources.Resource.RVadcount1.ToString();
                        }
                        else if (reportname == "TIReportCountReport2")
                        {
                            labelReportName.Text = Resources.Resource.RVadcount2.ToString();
                            Chart1.Name = Resources.Resource.RVadcount2.ToString();
                        }
                        else if (reportname == "TIReportCountReport3")
                        {
                            labelReportName.Text = Resources.Resource.RVadcount3.ToString();
                            Chart1.Name = Resources.Resource.RVadcount3.ToString();
                        }
                        else if (reportname == "TIReportCountReport4")
                        {
                            labelReportName.Text = Resources.Resource.RVadcount4.ToString();
                            Chart1.Name = Resources.Resource.RVadcount4.ToString();
                        }
                        else if (reportname == "TIReportCountReport5")
                        {
                            labelReportName.Text = Resources.Resource.RVadcount5.ToString();
                            Chart1.Name = Resources.Resource.RVadcount5.ToString();
                        }
                        else if (reportname == "TIReportListReport1")
                        {
                            labelReportName.Text = Resources.Resource.RVadlist1.ToString();
                            Chart1.Name = Resources.Resource.RVadlist1.ToString();
                        }
                        else if (reportname == "TIReportListReport2")
                        {
                            labelReportName.Text = Resources.Resource.RVadlist2.ToString();
                            Chart1.Name = Resources.Resource.RVadlist2.ToString();
                        }
                        else if (reportname == "TIReportListReport3")
                        {
                            labelReportName.Text = Resources.Resource.RVadlist3.ToString();
                            Chart1.Name = Resources.Resource.RVadlist3.ToString();
                        }
                        else if (reportname == "TIReportListReport4")
                        {
                            labelReportName.Text = Resources.Resource.RVadlist4.ToString();
                            Chart1.Name = Resources.Resource.RVadlist4.ToString();
                        }
                        else if (reportname == "TIReportListReport5")
                        {
                            labelReportName.Text = Resources.Resource.RVadlist5.ToString();
                            Chart1.Name = Resources.Resource.RVadlist5.ToString();
                        }

                        labelReportName.Font = new System.Drawing.Font("Times New Roman", 14, System.Drawing.FontStyle.Bold);
                        // The width is taken from rpt rather than Chart1, so the title spans rpt's
                        // printable width.
                        labelReportName.WidthF = rpt.PageWidth - (rpt.Margins.Left + rpt.Margins.Right);
                        labelReportName.TextAlignment = TextAlignment.MiddleCenter;
                        header.Controls.Add(labelReportName);

                        // The chart report's footer is 20 high and repeats the same four labels at
                        // the same x positions, but at y 40 instead of 60.
                        DevExpress.XtraReports.UI.PageFooterBand ReportFooter2 = new DevExpress.XtraReports.UI.PageFooterBand();
                        ReportFooter2.HeightF = 20;
                        XRLabel reportby = new XRLabel();
                        reportby.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                        reportby.ForeColor = System.Drawing.Color.Gray;
                        reportby.LocationFloat = new DevExpress.Utils.PointFloat(1.58329177F, 40F);
                        reportby.Name = "lblReportGen";
                        reportby.Padding = new DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F);
                        reportby.SizeF = new System.Drawing.SizeF(79.55296F, 23F);
                        reportby.StylePriority.UseFont = false;
                        reportby.StylePriority.UseForeColor = false;
                        reportby.Text = "Generated by:";
                        reportby.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                        XRLabel labelD1 = new XRLabel();
                        labelD1.BorderColor = System.Drawing.Color.Empty;
                        labelD1.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                        labelD1.ForeColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Convert.ToByte(192)), Convert.ToInt32(Convert.ToByte(0)), Convert.ToInt32(Convert.ToByte(0)));
                        labelD1.LocationFloat = new DevExpress.Utils.PointFloat(81F, 40F);
                        labelD1.Name = "XrLabel3";
                        labelD1.Padding = new DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F);
                        labelD1.SizeF = new System.Drawing.SizeF(39F, 23F);
                        labelD1.StylePriority.UseBorderColor = false;
                        labelD1.StylePriority.UseFont = false;
                        labelD1.StylePriority.UseForeColor = false;
                        labelD1.Text = "DOCS";
                        labelD1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight;

                        XRLabel labelO1 = new XRLabel();
                        labelO1.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                        labelO1.ForeColor = System.Drawing.Color.Black;
                        labelO1.LocationFloat = new DevExpress.Utils.PointFloat(120F, 40F);
                        labelO1.Name = "XrLabel4";
                        labelO1.SizeF = new System.Drawing.SizeF(46F, 23F);
                        labelO1.StylePriority.UseFont = false;
                        labelO1.StylePriority.UseForeColor = false;
                        labelO1.Text = "VAULT";
                        labelO1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                        XRLabel labelDS1 = new XRLabel();
                        labelDS1.Font = new System.Drawing.Font("Tahoma", (float)8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                        labelDS1.ForeColor = System.Drawing.Color.Gray;
                        labelDS1.LocationFloat = new DevExpress.Utils.PointFloat(166F, 40F);
                        labelDS1.Name = "XrLabel5";
                        labelDS1.SizeF = new System.Drawing.SizeF(166.011337F, 23F);
                        labelDS1.StylePriority.UseFont = false;
                        labelDS1.StylePriority.UseForeColor = false;
                        labelDS1.Text = "Document Management.";
                        labelDS1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;

                        ReportFooter2.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] { labelD1, labelO1, labelDS1, reportby });

                        Chart1.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] { DetailID2, header, ReportFooter2 });
                        // Chart1 is rendered first. Its pages then get rpt's already rendered
                        // pages added after them, and continuous numbering counts across both
                        // sets: a two-page chart part and a three-page grid part number 1 to 5.
                        Chart1.CreateDocument();

                        // The appended pages come from rpt's earlier CreateDocument call, so rpt's
                        // bands are not run again for them.
                        Chart1.Pages.AddRange(rpt.Pages);
                        Chart1.PrintingSystem.ContinuousPageNumbering = true;
                        this.ASPxDocumentViewer1.Report = Chart1;
                    }
                    else
                    {
                        // Non-count reports show rpt alone.
                        this.ASPxDocumentViewer1.Report = rpt;
                    }
                }
            }
            catch (System.Exception ex)
            {
                // Exceptions from any step, including the request reads and database calls, are
                // passed back out to ASP.NET.
                throw ex;
            }
        }

        /// <summary>
        /// Turns the saved report's criteria into a one-row saved-search DataSet, runs it through
        /// the Search class as a report search, and binds the result to the grid. Empty criteria
        /// are written as DBNull rather than as empty strings. The result table is stored in
        /// Session and passed to SetColumnsReport, which builds the columns again with ordering and
        /// visibility.
        /// </summary>
        private void fillsearchforreport(Report_Master rep)
        {
            Classes.Search smain = new Classes.Search();
            // blnFromReport and strreportid are set before CreateSaveSearch, which supplies the
            // DataSet holding the SAVESEARCH and SSPROFILE tables filled below.
            smain.blnFromReport = true;
            smain.strreportid = rep.REPORTID;
            DataSet dssavesearch = smain.CreateSaveSearch();
            // NewRow creates a row matching the table's columns. The row joins the table only when
            // Rows.Add is called further down.
            DataRow drss = dssavesearch.Tables["SAVESEARCH"].NewRow();
            drss["SSNO"] = DBNull.Value;
            drss["SSNAME"] = DBNull.Value;
            drss["CONDFLG"] = rep.CONDFLG;
            drss["SFNAME"] = rep.SFNAME;
            drss["SDESC"] = rep.SDESC;
            drss["SCONT"] = rep.SCONT;
            drss["SVERSION"] = rep.SVERSION;
            drss["SNOTE"] = rep.SNOTE;
            // Any casing of the root path name is normalized to the fixed spelling "Melranex"
            // before the search runs.
            if (rep.SPATH.ToUpper() == "MELRANEX")
            {
                drss["SPATH"] = "Melranex";
            }
            else
            {
                drss["SPATH"] = rep.SPATH;
            }

            drss["FILECREATED"] = DBNull.Value;
            // CHECKEDBY has three cases. Empty is written as DBNull, -1 is replaced by the UserID
            // from clsAppSetting.ApplicationSetting, and any other value is passed through.
            if (rep.CHECKEDBY != "")
            {
                if (rep.CHECKEDBY == "-1")
                {
                    drss["CHECKEDBY"] = clsAppSetting.ApplicationSetting.UserID;
                }
                else
                {
                    drss["CHECKEDBY"] = rep.CHECKEDBY;
                }
            }
            else
            {
                drss["CHECKEDBY"] = DBNull.Value;
            }

            // Dates are passed as the saved strings, and a null or empty string becomes DBNull;
            // THROUGH_DT below follows the same rule.
            if (!string.IsNullOrEmpty(rep.FROM_DT))
            {
                drss["FROM_DT"] = rep.FROM_DT;
            }
            else
            {
                drss["FROM_DT"] = DBNull.Value;
            }
            if (!string.IsNullOrEmpty(rep.THROUGH_DT))
            {
                drss["THROUGH_DT"] = rep.THROUGH_DT;
            }
            else
            {
                drss["THROUGH_DT"] = DBNull.Value;
            }

            // FILEMODE is written only when present. Otherwise the column keeps whatever default
            // the new row has.
            if (!string.IsNullOrEmpty(rep.FILEMODE))
            {
                drss["FILEMODE"] = rep.FILEMODE;
            }

            // DAYS is used only when no FROM_DT is given and a FILEMODE is set, so an explicit
            // start date takes precedence over a day count.
            if (!string.IsNullOrEmpty(rep.DAYS.ToString()) && string.IsNullOrEmpty(rep.FROM_DT) && !string.IsNullOrEmpty(rep.FILEMODE))
            {
                drss["DAYS"] = rep.DAYS;
            }
            else
            {
                drss["DAYS"] = DBNull.Value;
            }

            // SIZEMODE and FSIZE go together: either both are set, or both are DBNull.
            if (!string.IsNullOrEmpty(rep.SIZEMODE))
            {
                drss["SIZEMODE"] = rep.SIZEMODE;
                drss["FSIZE"] = rep.FSIZE;
            }
            else
            {
                drss["SIZEMODE"] = DBNull.Value;
                drss["FSIZE"] = DBNull.Value;
            }

            // OWNERID and FLAGNAME follow the same rule: the saved text, or DBNull when it is
            // empty.
            if (!string.IsNullOrEmpty(rep.OWNERID))
            {
                drss["OWNERID"] = rep.OWNERID;
            }
            else
            {
                drss["OWNERID"] = DBNull.Value;
            }

            // SFOLDERFILE and VERSION, like the three fields after FLAGNAME, are copied without an
            // empty check.
            drss["SFOLDERFILE"] = rep.SFOLDERFILE;
            drss["VERSION"] = rep.VERSION;

            if (!string.IsNullOrEmpty(rep.FLAGNAME))
            {
                drss["FLAGNAME"] = rep.FLAGNAME;
            }
            else
            {
                drss["FLAGNAME"] = DBNull.Value;
            }

            // The row column is spelled SRCH_IN_CURNT_FOLDER, while the report property is
            // SRCH_IN_CURRENT_FOLDER.
            drss["SRCH_IN_CURNT_FOLDER"] = rep.SRCH_IN_CURRENT_FOLDER;
            drss["ARCHIVED"] = rep.ARCHIVED;
            drss["SEARCHTEXT"] = rep.SEARCHTEXT;
            // TYPEOFSEARCH 1 and SEARCHTAB REPORT are fixed values for every report search.
            drss["TYPEOFSEARCH"] = "1";
            drss["SEARCHTAB"] = "REPORT";
            // The row is added before SPROFILE is set. A DataRow already in its table still
            // accepts later assignments, so SPROFILE is written into the stored row.
            dssavesearch.Tables["SAVESEARCH"].Rows.Add(drss);

            // Profile criteria are copied only when SPROFILE is not 0 and at least one profile
            // detail exists. Each detail becomes an SSPROFILE row with SSNO left null.
            if (rep.SPROFILE != "0" && rep.PROFILEDETAILS.Count > 0)
            {
                drss["SPROFILE"] = "1";
                foreach (Report_Profile item in rep.PROFILEDETAILS)
                {
                    Report_Profile item1 = item;
                    DataRow dr1 = dssavesearch.Tables["SSPROFILE"].NewRow();

                    dr1["WITHABOVE"] = item1.WITHABOVE;
                    dr1["SSNO"] = DBNull.Value;
                    dr1["CONDITION"] = item1.CONDITION;
                    // A PROFILEID of 000000 and an empty PROPERTYID are both sent as -99. Further
                    // down, a PROPERTYVALUE equal to the localized Search_Any text becomes an
                    // empty string.
                    if (item1.PROFILEID.ToString() == "000000")
                    {
                        dr1["PROFILEID"] = "-99";
                    }
                    else
                    {
                        dr1["PROFILEID"] = item1.PROFILEID.ToString();
                    }
                    if (item1.PROPERTYID.ToString() == "")
                    {
                        dr1["PROPERTYID"] = "-99";
                    }
                    else
                    {
                        dr1["PROPERTYID"] = item1.PROPERTYID.ToString();
                    }
                    dr1["CRITERIA"] = item1.CRITERIA;
                    dr1["DATATYPE"] = item1.DATATYPE;
                    if (item1.PROPERTYVALUE == Resources.Resource.Search_Any)
                    {
                        dr1["PROPERTYVALUE"] = "";
                    }
                    else
                    {
                        dr1["PROPERTYVALUE"] = item1.PROPERTYVALUE;
                    }
                    dssavesearch.Tables["SSPROFILE"].Rows.Add(dr1);
                }
            }
            // Advance_Search_Execute receives null as its first argument along with the filled
            // DataSet. FillMainGrid turns its result into the table the grid shows.
            DataSet ds = smain.Advance_Search_Execute(null, dssavesearch);
            DataTable dtsearchtab = smain.FillMainGrid(ds);
            ASPxGridView_report.DataSource = dtsearchtab;
            // With AutoGenerateColumns off, the grid shows only the columns added in the loop
            // below, one text column per table column.
            ASPxGridView_report.AutoGenerateColumns = false;
            ASPxGridView_report.Width = Unit.Pixel(100);

            // BeginUpdate and EndUpdate bracket the column rebuild, so the grid applies the
            // changes together. Clearing FilterExpression drops any filter left from an earlier
            // binding.
            ASPxGridView_report.BeginUpdate();
            ASPxGridView_report.Columns.Clear();
            ASPxGridView_report.DataSource = dtsearchtab;
            ASPxGridView_report.FilterExpression = "";
            foreach (DataColumn colSearchCol in dtsearchtab.Columns)
            {
                DevExpress.Web.GridViewDataTextColumn col = new DevExpress.Web.GridViewDataTextColumn();
                // Date columns use the g pattern, short date plus short time, in the culture set
                // by InitializeCulture.
                if (colSearchCol.DataType == typeof(DateTime))
                {
                    col.PropertiesEdit.DisplayFormatString = "g";
                }
                col.FieldName = colSearchCol.ColumnName;
                ASPxGridView_report.Columns.Add(col);
            }
            ASPxGridView_report.EndUpdate();
            // The table is kept in Session under GridData, where the DataBinding handler at the
            // end of this class reads it back on later bindings.
            Session["GridData"] = dtsearchtab;
            ASPxGridView_report.DataBind();

            // SetColumnsReport rebuilds the columns again, this time with the icon image column,
            // and applies ordering and visibility from rep.
            SetColumnsReport(ref rep, ref dtsearchtab);
        }

        /// <summary>
        /// Lays out the saved-search columns. ICON becomes an image column at position 0, each
        /// column listed in rep.COLUMNDETAILS is captioned, sized and placed at 3 plus its ORDERID,
        /// and every other column is hidden. Both parameters are passed by ref, but neither is
        /// reassigned here, so the callers' variables keep pointing at the same objects.
        /// </summary>
        private void SetColumnsReport(ref Report_Master rep, ref DataTable dtsearchtab)
        {
            // cnt offsets the saved ORDERID values: ORDERID 0 lands at VisibleIndex 3 and ORDERID
            // 2 at 5, leaving position 0 to the icon column.
            short cnt = 3;
            foreach (DataRow dr in dtsearchtab.Rows)
            {
                // Turns each icon file name into a relative path, for example pdf.png becomes
                // images/Folder/pdf.png. This changes the table in place, and GetImageBinaryData
                // later maps that path to a file during export.
                dr.SetField("ICON", string.Format("images/Folder/{0}", dr["ICON"]));
            }

            // arExportCols collects the text of the columns to keep. It starts with a single
            // space, the caption given to the icon column, so the icon survives the hiding pass at
            // the end.
            ArrayList arExportCols = new ArrayList();
            ASPxGridView_report.BeginUpdate();
            ASPxGridView_report.Columns.Clear();
            foreach (DataColumn col in dtsearchtab.Columns)
            {
                if (col.ColumnName == "ICON")
                {
                    // In export, the icon images are drawn 16 by 16. The caption is a single
                    // space, so the header stays blank.
                    GridViewDataImageColumn colIcon = new GridViewDataImageColumn();
                    colIcon.FieldName = col.ColumnName;

                    colIcon.PropertiesImage.ExportImageSettings.Width = 16;
                    colIcon.PropertiesImage.ExportImageSettings.Height = 16;
                    colIcon.Caption = " ";
                    ASPxGridView_report.Columns.Add(colIcon);
                }
                else
                {
                    GridViewDataTextColumn colText = new GridViewDataTextColumn();
                    colText.FieldName = col.ColumnName;
                    ASPxGridView_report.Columns.Add(colText);
                }
            }
            arExportCols.Add(" ");
            // The icon is placed first, before the saved columns are positioned from index 3
            // onward.
            ASPxGridView_report.Columns["ICON"].VisibleIndex = 0;

            ASPxGridView_report.EndUpdate();
            ASPxGridView_report.DataBind();

            // allcol starts as the saved SORTORDER, and each matched case swaps a property code
            // for its column name. For example, text containing DC0006 ends up containing MODIFIED
            // DATE.
            string allcol = rep.SORTORDER;
            // Without column details nothing below runs, so every column of the search result
            // stays visible.
            if (rep.COLUMNDETAILS.Count > 0 && dtsearchtab != null)
            {
                foreach (Report_columns item in rep.COLUMNDETAILS)
                {
                    Report_columns item1 = item;

                    // Each fixed code from DC0001 to DC0014 maps to one named column of the search
                    // table. That column is moved to 3 plus ORDERID, captioned from resources, and
                    // given the saved export width unless COLUMN_SIZE is -1. Its caption is also
                    // recorded in arExportCols.
                    switch (item1.PROPERTYID)
                    {
                        case "DC0001":
                            ASPxGridView_report.Columns["DESCRIPTION"].VisibleIndex = cnt + item1.ORDERID;
                            // Only the description column wraps text in its cells.
                            ASPxGridView_report.Columns["DESCRIPTION"].CellStyle.Wrap = DevExpress.Utils.DefaultBoolean.True;
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["DESCRIPTION"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            arExportCols.Add(Resources.Resource.RVdescription.ToString());
                            ASPxGridView_report.Columns["DESCRIPTION"].Caption = Resources.Resource.RVdescription.ToString();
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0001", "DESCRIPTION");
                            }
                            break;

                        case "DC0002":
                            ASPxGridView_report.Columns["DISPLAY SIZE"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVdisplaysize.ToString());
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["DISPLAY SIZE"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            ASPxGridView_report.Columns["DISPLAY SIZE"].Caption = Resources.Resource.RVdisplaysize.ToString();
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0002", "DISPLAY SIZE");
                            }
                            break;

                        case "DC0003":
                            ASPxGridView_report.Columns["VERSION"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVversion.ToString());
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["VERSION"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            ASPxGridView_report.Columns["VERSION"].Caption = Resources.Resource.RVversion.ToString();
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0003", "VERSION");
                            }
                            break;

                        case "DC0004":
                            ASPxGridView_report.Columns["OUT BY"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVoutby.ToString());
                            ASPxGridView_report.Columns["OUT BY"].Caption = Resources.Resource.RVoutby.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["OUT BY"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0004", "OUT BY");
                            }
                            break;

                        case "DC0005":
                            ASPxGridView_report.Columns["PAGECOUNT"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVpagecount.ToString());
                            ASPxGridView_report.Columns["PAGECOUNT"].Caption = Resources.Resource.RVpagecount.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["PAGECOUNT"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0005", "PAGECOUNT");
                            }
                            break;

                        case "DC0006":
                            ASPxGridView_report.Columns["MODIFIED DATE"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVmodifieddate.ToString());
                            ASPxGridView_report.Columns["MODIFIED DATE"].Caption = Resources.Resource.RVmodifieddate.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["MODIFIED DATE"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0006", "MODIFIED DATE");
                            }
                            break;

                        case "DC0007":
                            ASPxGridView_report.Columns["CREATED DATE"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVcreateddate.ToString());
                            ASPxGridView_report.Columns["CREATED DATE"].Caption = Resources.Resource.RVcreateddate.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["CREATED DATE"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0007", "CREATED DATE");
                            }
                            break;
                        case "DC0008":
                            ASPxGridView_report.Columns["ACCESSED DATE"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVaccessdate.ToString());
                            ASPxGridView_report.Columns["ACCESSED DATE"].Caption = Resources.Resource.RVaccessdate.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["ACCESSED DATE"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0008", "ACCESSED DATE");
                            }
                            break;

                        case "DC0009":
                            ASPxGridView_report.Columns["LOCATION"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVlocation.ToString());
                            ASPxGridView_report.Columns["LOCATION"].Caption = Resources.Resource.RVlocation.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["LOCATION"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0009", "LOCATION");
                            }
                            break;

                        case "DC0010":
                            ASPxGridView_report.Columns["ID"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVid.ToString());
                            ASPxGridView_report.Columns["ID"].Caption = Resources.Resource.RVid.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["ID"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0010", "ID");
                            }
                            break;

                        case "DC0011":
                            ASPxGridView_report.Columns["DOCUMENTID"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVdocumentid.ToString());
                            ASPxGridView_report.Columns["DOCUMENTID"].Caption = Resources.Resource.RVdocumentid.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["DOCUMENTID"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0011", "DOCUMENTID");
                            }
                            break;

                        case "DC0012":
                            ASPxGridView_report.Columns["FLAGNAME"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVflagname.ToString());
                            ASPxGridView_report.Columns["FLAGNAME"].Caption = Resources.Resource.RVflagname.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["FLAGNAME"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0012", "FLAGNAME");
                            }
                            break;

                        case "DC0013":
                            ASPxGridView_report.Columns["OWNER"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVowner.ToString());
                            ASPxGridView_report.Columns["OWNER"].Caption = Resources.Resource.RVowner.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["OWNER"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0013", "OWNER");
                            }
                            break;

                        case "DC0014":
                            ASPxGridView_report.Columns["NAME"].VisibleIndex = cnt + item1.ORDERID;
                            arExportCols.Add(Resources.Resource.RVname.ToString());
                            ASPxGridView_report.Columns["NAME"].Caption = Resources.Resource.RVname.ToString();
                            if (item1.COLUMN_SIZE != -1)
                            {
                                ASPxGridView_report.Columns["NAME"].ExportWidth = (int)item1.COLUMN_SIZE;
                            }
                            if (allcol != "")
                            {
                                allcol = allcol.Replace("DC0014", "NAME");
                            }
                            break;

                        // Any other PROPERTYID is treated as the field name of a column in the
                        // search table; codes with no matching column are skipped. Here the
                        // column's ToString() text, not a resource string, goes into arExportCols.
                        default:
                            if (ASPxGridView_report.Columns[item1.PROPERTYID] != null)
                            {
                                arExportCols.Add(ASPxGridView_report.Columns[item1.PROPERTYID].ToString());
                                ASPxGridView_report.Columns[item1.PROPERTYID].VisibleIndex = cnt + item1.ORDERID;
                                if (item1.COLUMN_SIZE != -1)
                                {
                                    ASPxGridView_report.Columns[item1.PROPERTYID].ExportWidth = (int)item1.COLUMN_SIZE;
                                }
                                if (allcol != "")
                                {
                                    allcol = allcol.Replace(item1.PROPERTYID, ASPxGridView_report.Columns[item1.PROPERTYID].ToString());
                                }
                            }
                            break;
                    }
                }

                // Hiding pass: any column whose ToString() text is not in arExportCols gets
                // VisibleIndex -1, so only the icon and the listed columns remain. The match is by
                // text, so two columns producing the same text are kept or hidden together.
                for (int intCount = 0; intCount <= ASPxGridView_report.Columns.Count - 1; intCount++)
                {
                    if (!(arExportCols.Contains(ASPxGridView_report.Columns[intCount].ToString())))
                    {
                        ASPxGridView_report.Columns[intCount].VisibleIndex = -1;
                    }
                }

            }
        }

        /// <summary>
        /// Builds the chart section of a count report: a bar chart and a pie chart of the same
        /// counts, stacked in one detail band of ChartReport. reportname must already be set,
        /// because it picks the value column.
        /// </summary>
        private XtraReport GetChart()
        {
            XRChart dxchart = new XRChart();
            // Each XRChart and each Series gets its own DataSet from GetData, so the Reports
            // procedure runs four times per chart section. BindToData below reads the table
            // through the chart's DataSource.
            dxchart.DataSource = GetData();

            DevExpress.XtraCharts.Series series1 = new DevExpress.XtraCharts.Series("", ViewType.Bar);
            dxchart.Series.Add(series1);
            series1.DataSource = GetData();

            XRChart dxchart1 = new XRChart();
            dxchart1.DataSource = GetData();
            DevExpress.XtraCharts.Series series2 = new DevExpress.XtraCharts.Series("A Pie Chart", ViewType.Pie);
            dxchart1.Series.Add(series2);
            series2.DataSource = GetData();
            // Read before SizeF is set below, so this is the control's initial width, not 500.
            chartwidth = dxchart1.WidthF;
            // For every count report, the argument comes from the table's second column, whatever
            // its name, and the value member is Column2. Report 5 uses Column3 for values, because
            // its Column2 holds the status labels.
            if (reportname == "TIReportCountReport1")
            {
                series1.BindToData(((DataSet)dxchart.DataSource).Tables[0], ((DataSet)dxchart.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series1.ValueDataMembers.AddRange(new string[] { "Column2" });
                series2.BindToData(((DataSet)dxchart1.DataSource).Tables[0], ((DataSet)dxchart1.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series2.ValueDataMembers.AddRange(new string[] { "Column2" });

                // {A} shows each point's argument in the legend, so legend entries are the
                // category names rather than the counts.
                series1.LegendTextPattern = "{A}";
                series2.LegendTextPattern = "{A}";

            }
            else if (reportname == "TIReportCountReport2")
            {
                series1.BindToData(((DataSet)dxchart.DataSource).Tables[0], ((DataSet)dxchart.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series1.ValueDataMembers.AddRange(new string[] { "Column2" });
                series2.BindToData(((DataSet)dxchart1.DataSource).Tables[0], ((DataSet)dxchart1.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series2.ValueDataMembers.AddRange(new string[] { "Column2" });
                series1.LegendTextPattern = "{A}";
                series2.LegendTextPattern = "{A}";

            }
            else if (reportname == "TIReportCountReport3")
            {
                series1.BindToData(((DataSet)dxchart.DataSource).Tables[0], ((DataSet)dxchart.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series1.ValueDataMembers.AddRange(new string[] { "Column2" });
                series2.BindToData(((DataSet)dxchart1.DataSource).Tables[0], ((DataSet)dxchart1.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series2.ValueDataMembers.AddRange(new string[] { "Column2" });
                series1.LegendTextPattern = "{A}";
                series2.LegendTextPattern = "{A}";

            }
            else if (reportname == "TIReportCountReport4")
            {
                series1.BindToData(((DataSet)dxchart.DataSource).Tables[0], ((DataSet)dxchart.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series1.ValueDataMembers.AddRange(new string[] { "Column2" });
                series2.BindToData(((DataSet)dxchart1.DataSource).Tables[0], ((DataSet)dxchart1.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series2.ValueDataMembers.AddRange(new string[] { "Column2" });
                series1.LegendTextPattern = "{A}";
                series2.LegendTextPattern = "{A}";

            }
            else if (reportname == "TIReportCountReport5")
            {
                series1.BindToData(((DataSet)dxchart.DataSource).Tables[0], ((DataSet)dxchart.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series1.ValueDataMembers.AddRange(new string[] { "Column3" });
                series2.BindToData(((DataSet)dxchart1.DataSource).Tables[0], ((DataSet)dxchart1.DataSource).Tables[0].Columns[1].ColumnName.ToString());
                series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
                series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.Numerical;
                series2.ValueDataMembers.AddRange(new string[] { "Column3" });
                series1.LegendTextPattern = "{A}";
                series2.LegendTextPattern = "{A}";

            }

            DevExpress.XtraReports.UI.DetailBand DetailID = new DevExpress.XtraReports.UI.DetailBand();
            DetailID.TextAlignment = TextAlignment.MiddleCenter;

            DevExpress.XtraReports.UI.XRControl[] controls2 = new DevExpress.XtraReports.UI.XRControl[] { dxchart, dxchart1 };
            controls2[0].TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;
            controls2[1].TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;

            DetailID.Controls.Add(controls2[0]);
            DetailID.Controls.Add(controls2[1])

            ;
            // Both charts are 500 by 300 at x 60. The pie chart is then moved to top 400, so the
            // bar chart covers 0 to 300 and the pie 400 to 700, leaving a 100-unit gap between
            // them.
            dxchart.SizeF = new System.Drawing.SizeF(500F, 300F);
            dxchart.LocationF = new System.Drawing.PointF(60F, 0F);
            dxchart1.SizeF = new System.Drawing.SizeF(500F, 300F);
            dxchart1.LocationF = new System.Drawing.PointF(60F, 0F);
            dxchart1.TopF = 400;
            ChartReport.TextAlignment = TextAlignment.MiddleCenter;
            // The band is added to the ChartReport field, so each call adds another band to the
            // same report. Page_Load calls this once per postback.
            ChartReport.Bands.Add(DetailID);
            return ChartReport;
        }

        /// <summary>
        /// Runs the Reports stored procedure with the REPORTTYPE and CONDITION parameters, both
        /// chosen from reportname, and returns the result as the only table of a new DataSet. Count
        /// reports 1 to 5 send types 1, 2, 4, 5 and 3; list reports 1 to 5 send 8, 6, 9, 7 and 10.
        /// Any other name returns a DataSet with no tables.
        /// </summary>
        private DataSet GetData()
        {
            string valstring = string.Empty;
            // A new DBOperation helper is created for each call from Common.GetConnStr().
            DBOperation.clsSQLDBOperation obj = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataSet dsreport = new DataSet();
            DataTable dt = new DataTable();
            // props and vals are parallel lists: the parameter at index i of props takes the value
            // at index i of vals. Each Add to one needs a matching Add to the other, in the same
            // order.
            ArrayList props = new ArrayList();
            ArrayList vals = new ArrayList();

            switch (reportname)
            {
                case "TIReportCountReport1":
                    // Count report 1 is the only one that sends CONDITION as the number 0. The
                    // other count reports send an empty string.
                    props.Add("REPORTTYPE");
                    props.Add("CONDITION");
                    vals.Add(1);
                    vals.Add(0);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportCountReport3":
                    props.Add("REPORTTYPE");
                    vals.Add(4);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportCountReport2":
                    props.Add("REPORTTYPE");
                    vals.Add(2);
                    props.Add("CONDITION");
                    vals.Add("");
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportCountReport4":
                    props.Add("REPORTTYPE");
                    vals.Add(5);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportCountReport5":
                    props.Add("REPORTTYPE");
                    vals.Add(3);
                    props.Add("CONDITION");
                    vals.Add("");
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    // Report 5 needs at least four rows: the first four Column2 values are
                    // replaced with localized status texts in this fixed order. With fewer rows,
                    // the row indexer throws.
                    dsreport.Tables[0].Rows[0]["Column2"] = Resources.Resource.RVtotalocred.ToString();
                    dsreport.Tables[0].Rows[1]["Column2"] = Resources.Resource.Rvtotalpend.ToString();
                    dsreport.Tables[0].Rows[2]["Column2"] = Resources.Resource.Rvtotalskip.ToString();
                    dsreport.Tables[0].Rows[3]["Column2"] = Resources.Resource.Rvtotnotmark.ToString();
                    break;

                case "TIReportListReport1":
                    rptselectvalue = null;
                    // Param2 is split on commas and joined again with commas. An empty piece is
                    // dropped only at the start, while valstring is still empty, so ,a,b becomes
                    // a,b, but a,,b stays a,,b.
                    rptselectvalue = Request["Param2"].Trim().Split(',');
                    for (int intpath = 0; intpath < rptselectvalue.Length; intpath++)
                    {
                        if (valstring == string.Empty)
                        {
                            valstring = rptselectvalue[intpath];
                        }
                        else
                        {
                            valstring = valstring + "," + rptselectvalue[intpath];
                        }
                    }
                    props.Add("REPORTTYPE");
                    vals.Add(8);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportListReport2":
                    // Reports 2 and 4 pass the trimmed Param2 unchanged.
                    valstring = Request["Param2"].Trim().ToString();
                    props.Add("REPORTTYPE");
                    vals.Add(6);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportListReport3":
                    rptselectvalue = Request["Param2"].Trim().Split(',');
                    for (int intpath = 0; intpath < rptselectvalue.Length; intpath++)
                    {
                        if (valstring == string.Empty)
                        {
                            valstring = rptselectvalue[intpath];
                        }
                        else
                        {
                            valstring = valstring + "," + rptselectvalue[intpath];
                        }
                    }
                    props.Add("REPORTTYPE");
                    vals.Add(9);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportListReport4":
                    valstring = Request["Param2"].Trim().ToString();
                    props.Add("REPORTTYPE");
                    vals.Add(7);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;

                case "TIReportListReport5":
                    // Same rejoin as report 1, but through rptselectvalue1.
                    rptselectvalue1 = Request["Param2"].Trim().Split(',');
                    for (int intpath = 0; intpath < rptselectvalue1.Length; intpath++)
                    {
                        if (valstring == string.Empty)
                        {
                            valstring = rptselectvalue1[intpath];
                        }
                        else
                        {
                            valstring = valstring + "," + rptselectvalue1[intpath];
                        }
                    }
                    props.Add("REPORTTYPE");
                    vals.Add(10);
                    props.Add("CONDITION");
                    vals.Add(valstring);
                    dt = obj.storeProcedureDataTable("Reports", props, vals);
                    dsreport.Tables.Add(dt);
                    break;
            }

            return dsreport;
        }

        /// <summary>
        /// Called for each cell the exporter prints, and each brick gets a 1-unit border. Group
        /// rows stop there, footer cells are centred, and icon cells get their image bytes. The
        /// remaining cells choose horizontal alignment from the field name and reportname, and
        /// because later SetAlignment calls replace earlier ones, the last matching rule wins.
        /// </summary>
        protected void ASPxGridViewExporter1_RenderBrick(object sender, DevExpress.Web.ASPxGridViewExportRenderingEventArgs e)
        {
            e.BrickStyle.BorderWidth = 1;
            if (e.RowType == GridViewRowType.Group)
            {
                return;
            }
            if (e.RowType == GridViewRowType.Footer)
            {
                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
            }
            // For data rows of the ICON column, the cell value is the path built in
            // SetColumnsReport. The image bytes come from that file, or there are none when the
            // file does not exist.
            if (e.Column as GridViewDataColumn != null && (e.Column as GridViewDataColumn).FieldName == "ICON" && e.RowType == GridViewRowType.Data)
            {
                e.ImageValue = GetImageBinaryData(e.Value.ToString());
            }

            // Column1 is captioned as the location in list report 1 and is left-aligned there. In
            // the other reports that use it, it is captioned as a serial number and centred.
            if ((e.Column as GridViewDataColumn).FieldName == "Column1" && reportname == "TIReportListReport1")
            {
                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center);
            }
            else if ((e.Column as GridViewDataColumn).FieldName == "Column1" && reportname != "TIReportListReport1")
            {
                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
            }
          
            // Column2 is left-aligned for count report 5, where it carries status text, and
            // centred elsewhere. The exception is list report 4, where it is the location column
            // and keeps its default alignment.
            if ((e.Column as GridViewDataColumn).FieldName == "Column2" && reportname == "TIReportCountReport5")
            {
                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center);
            }
            else if ((e.Column as GridViewDataColumn).FieldName == "Column2" && reportname != "TIReportCountReport5" && reportname != "TIReportListReport4")
            {
                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
            }

            // In data rows, version and count columns are centred, the saved-search text columns
            // are left-aligned, and PAGECOUNT is centred.
            if(e.RowType == GridViewRowType.Data)
            {
                if ((e.Column as GridViewDataColumn).FieldName == "VERSIONS" || (e.Column as GridViewDataColumn).FieldName == "VERSION" || (e.Column as GridViewDataColumn).FieldName == "Column3")
                {
                    // VERSION is also listed in the PAGECOUNT branch below, so either rule centres
                    // it.
                    e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
                }

                if ((e.Column as GridViewDataColumn).FieldName == "DESCRIPTION" || (e.Column as GridViewDataColumn).FieldName == "DISPLAY SIZE" ||
                    (e.Column as GridViewDataColumn).FieldName == "OUT BY" || (e.Column as GridViewDataColumn).FieldName == "MODIFIED DATE" ||
                    (e.Column as GridViewDataColumn).FieldName == "CREATED DATE" || (e.Column as GridViewDataColumn).FieldName == "ACCESSED DATE" ||
                    (e.Column as GridViewDataColumn).FieldName == "LOCATION" || (e.Column as GridViewDataColumn).FieldName == "ID" ||
                    (e.Column as GridViewDataColumn).FieldName == "DOCUMENTID" || (e.Column as GridViewDataColumn).FieldName == "FLAGNAME" ||
                    (e.Column as GridViewDataColumn).FieldName == "OWNER" || (e.Column as GridViewDataColumn).FieldName == "NAME")
                {
                    e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center);
                }
                else if ((e.Column as GridViewDataColumn).FieldName == "PAGECOUNT" || (e.Column as GridViewDataColumn).FieldName == "VERSION")
                {
                    e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
                }
                else if ((e.Column as GridViewDataColumn).FieldName.StartsWith("PR") && rep != null && rep.COLUMNDETAILS != null)
                {
                    foreach (Report_columns item in rep.COLUMNDETAILS)
                    {
                        Report_columns item1 = item;

                        if (item1.PROPERTYID == (e.Column as GridViewDataColumn).FieldName)
                        {
                            if (item1.DATATYPE == "Numeric")
                            {
                                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Center, DevExpress.Utils.VertAlignment.Center);
                            }
                            else
                            {
                                e.BrickStyle.SetAlignment(DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Maps the relative path against the current request's folder and returns the file's
        /// bytes. It returns null when no file exists there, which leaves the cell without an
        /// image.
        /// </summary>
        byte[] GetImageBinaryData(string relativePath)
        {
            string fullPath = Server.MapPath(relativePath);
            if (!File.Exists(fullPath))
                return null;
            return File.ReadAllBytes(fullPath);
        }

        /// <summary>
        /// Despite its name, this handler casts sender to ASPxGridView, so it must be attached to a
        /// grid's DataBinding event; any other sender type throws. When Session holds GridData, the
        /// grid is bound to that table. Only fillsearchforreport writes that entry, so the table is
        /// the latest saved-report result of this session.
        /// </summary>
        protected void ASPxDocumentViewer1_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (Session["GridData"] != null)
            {
                grid.DataSource = Session["GridData"];
            }
        }
    }
}
