/*
 * Shows who acted on each step of a document workflow as a grouped grid and a per-action chart,
 * and exports both as a PDF download. On first load the query string picks either one logged
 * workflow instance or all workflows of a file. Choosing a workflow fills the step list, and
 * choosing a step rebuilds the grid, its group counts and the chart table. The grid's data set and
 * the chart table are kept in Session so that rebinding and export still work on postbacks, when
 * the page fields are no longer set.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DBOperation;
using DevExpress.Web;
using JalraVex.MelranexWorkflow;
using System.Data;
using System.Collections.Generic;
using System.Net.Mail;
using System.Data.SqlClient;
using DevExpress.XtraPrinting;
using System.IO;
using System.Drawing;
using System.Threading;
using System.Globalization;
using DevExpress.XtraCharts;
using DevExpress.XtraCharts.Web;
using DevExpress.XtraPrintingLinks;
using DevExpress.Data;
using DevExpress.XtraReports;
using DevExpress.Drawing.Printing;

namespace EvlaVia
{
	public partial class wfActionReport : System.Web.UI.Page
	{
        /// <summary>
        /// Sets the formatting and resource culture from the LNCulture app setting before controls
        /// are built, so the g date format in the grid and the export footer time follow it. false
        /// ignores the server user's overrides of that culture. A missing setting makes the
        /// CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// These fields are filled from the query string on the first load only. On postbacks they
        /// keep their defaults, so later handlers rely on the combo values and Session.
        /// </summary>
        private int WFInstanceID;
		private string fileid;
		private string FileName;
		private clsSQLDBOperation objDB;
		/// <summary>
		/// Builds the page on first load only. A missing INSTANCEID, FILEID or FILENAME parameter
		/// makes ToString throw, and the exception goes to Common.Error_Display.
		/// </summary>
		protected void Page_Load(object sender, EventArgs e)
		{
			try
			{
				Common.CheckUserLogin(false);

				if(!IsPostBack)
				{
                    WFInstanceID = Convert.ToInt32(Request["INSTANCEID"].ToString().Trim());
                    fileid = Request["FILEID"].ToString().Trim();
                    FileName = Request["FILENAME"].ToString().Trim();

                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    // -1 means no specific instance; the workflows attached to FILEID are listed
                    // instead.
                    if (WFInstanceID != -1)
                    {
                        // WFINSTANCE shows the workflow name followed by its start time in
                        // brackets, in SQL Server style 100 (mon dd yyyy hh:miAM).
                        DataTable dtInstance = objDB.cmdDataTable("SELECT WFNAME,DOCNAMES,INSTANCEID,WFNAME + ' [' + CONVERT(VARCHAR,INITIATEDATE,100) + ']' WFINSTANCE FROM WFINSTANCEMASTER_LOG WHERE INSTANCEID=" + WFInstanceID.ToString());
                        if (dtInstance.Rows.Count > 0)
                        {
                            // DOCNAMES joins several names with the ♠ character; they are shown
                            // separated by commas.
                            lblFileName.Text = dtInstance.Rows[0]["DOCNAMES"].ToString().Replace("♠", ",");
                        }

                        cmbWF.DataSource = dtInstance;
                        cmbWF.TextField = "WFINSTANCE";
                        cmbWF.ValueField = "INSTANCEID";
                        cmbWF.DataBind();
                        // The combo value is set only when exactly one row came back. Otherwise
                        // Value stays null and Convert.ToInt32 passes 0 to FillWorkflowSteps.
                        if (dtInstance.Rows.Count == 1)
                            cmbWF.Value = dtInstance.Rows[0]["INSTANCEID"].ToString();
                        this.FillWorkflowSteps(Convert.ToInt32(cmbWF.Value));
                    }
                    else
                    {
                        lblFileName.Text = this.FileName;
                        this.FillWorkflowLookup();
                    }
                    // Builds the report again for the step now selected in cmbStep. If no step is
                    // selected the value is null, so 0 is passed.
                    FillWorkflowStepParticipantsReport(Convert.ToInt32(cmbStep.Value));
				}
			}
			catch (Exception Ex)
			{
				Common.Error_Display(Ex);
			}
			finally
			{
				if (objDB != null)
					objDB.closeConnection();
			}
		}
		/// <summary>
		/// Binds one instance's steps with PROCESSID as the value and selects the last row, so the
		/// report shows the last step in the returned order. With no steps the combo stays empty
		/// and the grid is not refreshed.
		/// </summary>
		private void FillWorkflowSteps(int InstanceID)
		{
			try
			{
                DataTable dtSteps = new Workflow().GetWorkflowStepsByInstance(InstanceID);
				cmbStep.DataSource = dtSteps;
				cmbStep.TextField = "STEPNAME";
				cmbStep.ValueField = "PROCESSID";
				cmbStep.DataBind();
                if (dtSteps.Rows.Count > 0)
                {
                    cmbStep.SelectedIndex = dtSteps.Rows.Count - 1;
                    FillWorkflowStepParticipantsReport(Convert.ToInt32(dtSteps.Rows[dtSteps.Rows.Count - 1]["PROCESSID"].ToString()));
                }
			}
			catch (Exception Ex)
			{
				Common.Error_Display(Ex);
			}

		}
		/// <summary>
		/// Lists every workflow of fileid and selects the first. It is called only from the first
		/// load, the only time fileid is set.
		/// </summary>
		private void FillWorkflowLookup()
		{
			try
			{
                DataTable dtWF = new Workflow().GetWorkflowByFileID(fileid);
				cmbWF.DataSource = dtWF;
				cmbWF.TextField = "WFINSTANCE";
				cmbWF.ValueField = "INSTANCEID";
				cmbWF.DataBind();
				if (dtWF.Rows.Count > 0)
				{
					cmbWF.SelectedIndex = 0;
					this.FillWorkflowSteps(Convert.ToInt32(cmbWF.Value));
				}
			}
			catch (Exception Ex)
			{
				Common.Error_Display(Ex);
			}

		}
		/// <summary>
		/// On later requests the grid takes its data from the DataSet stored in Session. Before any
		/// report is built the key is empty and the data source is left as it is.
		/// </summary>
		protected void datagridview_DataBinding(object sender, EventArgs e)
		{
			ASPxGridView grid = (ASPxGridView)sender;
			if (Session["GridData"] != null)
				grid.DataSource = Session["GridData"];
		}
		/// <summary>
		/// Binds the participants report for one process, renames and reorders the known columns,
		/// groups the rows by action and builds the count table for the chart. ACTIONBYFULLNAME,
		/// ACTIONDATE, TRANSITIONNAME and COMMENTS must be in the result, because a missing one
		/// gives a null column and the exception goes to Common.Error_Display.
		/// </summary>
		private void FillWorkflowStepParticipantsReport(int ProcessID)
		{
			try
			{
                DataSet dsReport = new Workflow().GetWorkflowStepParticipantsReport(ProcessID);
                datagridview.DataSource = dsReport;
                datagridview.AutoGenerateColumns = true;
                // Stored so that datagridview_DataBinding can rebind the same data on later
                // requests.
                Session["GridData"] = dsReport;

                // Columns are generated from the data and exist only after DataBind, so captions
                // and order must be set after it.
                datagridview.DataBind();
                //Logic for columns order changing 
                datagridview.Columns["ACTIONBYFULLNAME"].Caption = "Users";
                datagridview.Columns["ACTIONDATE"].Caption = "Date & Time";
                datagridview.Columns["TRANSITIONNAME"].Caption = "Action";
                datagridview.Columns["COMMENTS"].Caption = "Comments";

                // Visible order becomes Action, Users, Date & Time, Comments.
                datagridview.Columns["TRANSITIONNAME"].VisibleIndex = 0;
                datagridview.Columns["ACTIONBYFULLNAME"].VisibleIndex = 1;
                datagridview.Columns["ACTIONDATE"].VisibleIndex = 2;
                datagridview.Columns["COMMENTS"].VisibleIndex = 3;
                //Logic for columns order changing end


                datagridview.Columns["ACTIONBYFULLNAME"].Width = Unit.Pixel(120);
                datagridview.Columns["ACTIONDATE"].Width = Unit.Pixel(110);
                datagridview.Columns["COMMENTS"].Width = Unit.Pixel(250);

                // DateTime columns get the g format, the short date plus short time pattern of the
                // culture set in InitializeCulture.
                foreach (DataColumn col in dsReport.Tables[0].Columns)
                {
                    GridViewDataTextColumn clmn = new GridViewDataTextColumn();
                    if (col.DataType == System.Type.GetType("System.DateTime"))
                        ((GridViewDataColumn)datagridview.Columns[col.ColumnName]).PropertiesEdit.DisplayFormatString = "g";
                    clmn.FieldName = col.ColumnName.ToString();
                }

                // Grouping by action gives each group row a count, which the scan below reads back
                // to fill the chart table.
                datagridview.GroupBy(datagridview.Columns["TRANSITIONNAME"]);
                datagridview.Columns["TRANSITIONNAME"].HeaderStyle.HorizontalAlign = HorizontalAlign.NotSet;
                datagridview.Columns["TRANSITIONNAME"].CellStyle.HorizontalAlign = HorizontalAlign.NotSet;

                datagridview.Columns["ACTIONBYFULLNAME"].HeaderStyle.HorizontalAlign = HorizontalAlign.Left;
                datagridview.Columns["ACTIONBYFULLNAME"].CellStyle.HorizontalAlign = HorizontalAlign.Left;

                datagridview.Columns["ACTIONDATE"].HeaderStyle.HorizontalAlign = HorizontalAlign.Left;
                datagridview.Columns["ACTIONDATE"].CellStyle.HorizontalAlign = HorizontalAlign.Left;

                datagridview.Columns["COMMENTS"].HeaderStyle.HorizontalAlign = HorizontalAlign.Left;
                datagridview.Columns["COMMENTS"].CellStyle.HorizontalAlign = HorizontalAlign.Left;

                
                datagridview.GroupSummary.Clear();
                
                ASPxSummaryItem gcountItem = new ASPxSummaryItem();
                gcountItem.SummaryType = DevExpress.Data.SummaryItemType.Count;
                // Shown in each group header, e.g. a group of three rows reads 3 total.
                gcountItem.DisplayFormat = "{0} total";
                
                datagridview.GroupSummary.Add(gcountItem);

                DataTable dt = new DataTable();
                dt.Columns.Add("PROCESSCOUNT", System.Type.GetType("System.Int32"));
                dt.Columns.Add("TRANSITIONNAME");
                dt.Columns.Add("TRANSCOLOR");
                               

                // Walks the visible rows and keeps only group rows; ExpandAll runs after this
                // scan. For each group, the first column of its underlying row names the
                // transition. Pending gets LightGray and other transitions leave TRANSCOLOR empty.
                // E.g. groups Approved with 2 rows and Pending with 1 give rows (2, Approved) and
                // (1, Pending, LightGray).
                for (int i = 0; i <= datagridview.VisibleRowCount - 1; i++)
                {
                    if (datagridview.IsGroupRow(i) == true)
                    {
                        DataRow row = dt.NewRow();
                        row["TRANSITIONNAME"] = ((System.Data.DataRowView)(datagridview.GetRow(i))).Row.ItemArray[0];
                        row["PROCESSCOUNT"] = datagridview.GetGroupSummaryValue(i, gcountItem);
                        if(((System.Data.DataRowView)(datagridview.GetRow(i))).Row.ItemArray[0].ToString() == "Pending")
                        {
                            row["TRANSCOLOR"] = "LightGray";
                        }
                        dt.Rows.Add(row);
                    }
                }
                datagridview.ExpandAll();

                // Saved for ExportAndPrint, which redraws the chart from it on the export
                // postback.
                Session["dtChart"] = dt;
                CreateChart(dt);
            }
			catch (Exception Ex)
			{
				Common.Error_Display(Ex);
			}
		}
        protected void btnExport_Click(object sender, EventArgs e)
        {
            try
            {
                ExportAndPrint();
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex); 
            }
        }
        
        /// <summary>
        /// Changing the workflow rebuilds its steps, which in turn rebuilds the report for the last
        /// step.
        /// </summary>
        protected void cmbWF_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                FillWorkflowSteps(Convert.ToInt32(cmbWF.Value));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void cmbStep_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                FillWorkflowStepParticipantsReport(Convert.ToInt32(cmbStep.Value));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>The chart of the transitions taken: one point per transition (TRANSITIONNAME, PROCESSCOUNT).</summary>
        private void CreateChart(DataTable dt)
        {
            WebChartControl1.DataSource = dt;
            WebChartControl1.DataBind();
        }

        /// <summary>
        /// Renders the chart and then the grid into one landscape Letter PDF and sends it as the
        /// attachment wfactionreport.pdf. The chart is shrunk to 280x170 px for the export and set
        /// to 300x250 afterwards.
        /// </summary>
        private void ExportAndPrint()
        {
            try
            {
                PrintingSystem ps = new PrintingSystem();
                ps.PageSettings.PaperKind = DXPaperKind.Letter;
                ps.Document.AutoFitToPagesWidth = 0;
                PrintableComponentLink link = new PrintableComponentLink(ps);
                PrintableComponentLink linkchart = new PrintableComponentLink(ps);

                ASPxGridViewExporter1.GridViewID = "datagridview";
                // The grid prints through ASPxGridViewExporter1, which finds datagridview by its
                // ID; the chart prints from its inner chart object.
                linkchart.Component = (IBasePrintable)((DevExpress.XtraCharts.Native.IChartContainer)WebChartControl1).Chart;
                link.Component = ASPxGridViewExporter1;

                // Rebinds the chart from the Session copy made when the report was last built. If
                // the key is empty the cast yields null and the chart gets no data.
                CreateChart((DataTable)Session["dtChart"]);

                WebChartControl1.Height = Unit.Pixel(170);
                WebChartControl1.Width = Unit.Pixel(280);
                WebChartControl1.DataBind();

                // Create a composite link.
                CompositeLink composite_link = new CompositeLink(ps);
                // Insertion order sets page order: chart first, then grid, with BreakSpace between
                // them.
                composite_link.Links.Insert(0, linkchart);
                composite_link.Links.Insert(1, link);
                composite_link.BreakSpace = 100;

                // Change the composite link's PageHeaderFooter.
                PageHeaderFooter phf = composite_link.PageHeaderFooter as PageHeaderFooter;
                phf.Footer.Font = new Font("Tahoma", 10, System.Drawing.FontStyle.Underline, GraphicsUnit.Point, ((byte)(50)));
                phf.Header.Font = new Font("Tahoma", 12, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, ((byte)(50)));
                // The three footer cells are left, center and right: a fixed label, nothing, and
                // the current time formatted in the page culture.
                phf.Footer.Content.AddRange(new string[] { "Generated by MelraNex", "", DateTime.Now.ToString() });
                phf.Footer.LineAlignment = BrickAlignment.Center;

                //To Update the PDF Header Content
                string headerstring = string.Format("Documents: {0}{1}Workflow: {2}{3}Step: {4}", lblFileName.Text, Environment.NewLine, cmbWF.Text, Environment.NewLine, cmbStep.Text);
                phf.Header.Content.Clear();
                phf.Header.LineAlignment = BrickAlignment.Near;
                phf.Header.Content.AddRange(new string[] { headerstring, "", "" });
                composite_link.Landscape = true;
                composite_link.CreateDocument();
                using (MemoryStream stream = new MemoryStream())
                {
                    // Builds the PDF in memory and writes it as the whole response body.
                    // CompleteRequest then tells ASP.NET to skip the remaining pipeline events.
                    composite_link.PrintingSystem.ExportToPdf(stream);
                    Response.Clear();
                    Response.Buffer = false;
                    Response.AppendHeader("Content-Type", "application/pdf");
                    Response.AppendHeader("Content-Transfer-Encoding", "binary");
                    Response.AppendHeader("Content-Disposition", "attachment; filename=wfactionreport.pdf");
                    Response.BinaryWrite(stream.ToArray());
                    HttpContext.Current.ApplicationInstance.CompleteRequest();
                }               
                ps.Dispose();
                WebChartControl1.Height = Unit.Pixel(250);
                WebChartControl1.Width = Unit.Pixel(300);

            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
