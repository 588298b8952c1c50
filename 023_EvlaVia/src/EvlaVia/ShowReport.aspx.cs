/*
 * Renders one of six workflow reports, chosen by the reportName request value, as a grid plus
 * charts, with export to PDF or a print dialog. Page_Load checks the login and reads ReportName.
 * On the first request it fills the step, workflow and user lookups and then calls getGrid and
 * GetChart; on postbacks it calls only getGrid. Both getGrid and GetChart get their rows from
 * GetData. GetData first calls TimePeriod, which sets the date fields from cmbTimePeriod, and then
 * calls the WF_REPORTS procedure with filters read from the lookups, so the lookups must be bound
 * before either runs. The fields ReportName, the two dates, tp and strUserId are shared by every
 * method and are rebuilt on each request.
 */
using DevExpress.Utils;
using DevExpress.Web;
using DevExpress.Web.Data;
using DevExpress.XtraCharts.Web;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Web;
using System.Web.Configuration;
using System.Web.UI;
using System.Web.UI.WebControls;
using static Resources.Resource;

namespace EvlaVia
{
	public partial class ShowReport : System.Web.UI.Page
	{
		/// <summary>
		/// Start and end of the reporting range. TimePeriod and cmbTimePeriod_SelectedIndexChanged
		/// write them and GetData reads them. Both hold midnight because the date is formatted as
		/// yyyy-MM-dd and parsed back. On a fresh page instance they hold DateTime.MinValue until a
		/// period is matched.
		/// </summary>
		private System.DateTime strStartdt;
		private System.DateTime strEnddt;
		protected System.Web.UI.HtmlControls.HtmlForm form1;
		protected DevExpress.Web.ASPxLabel ASPxLabel1;
		protected DevExpress.Web.ASPxComboBox cmbTimePeriod;
		protected DevExpress.Web.ASPxLabel StWfName;
		protected DevExpress.Web.ASPxComboBox cmbWorkFlow;
		protected DevExpress.Web.ASPxGridLookup GridLookupStep;
		protected DevExpress.Web.ASPxGridLookup GridLookup;
		protected DevExpress.Web.ASPxButton btnExport;
		protected DevExpress.XtraCharts.Web.WebChartControl WebChartControl1;
		protected DevExpress.XtraCharts.Web.WebChartControl WebChartControl2;
		protected DevExpress.Web.ASPxGridView datagridview;
		protected DevExpress.Web.ASPxGridView datagridview1;
		protected DevExpress.Web.ASPxGridViewExporter ASPxGridViewExporter1;
		protected DevExpress.Web.ASPxGridViewExporter ASPxGridViewExporter2;
		/// <summary>
		/// Set from the request on every load. It picks the branch taken in getGrid, GetData and
		/// exportAndprint. A value matching none of the six names binds nothing in getGrid, and
		/// GetData returns an empty DataSet.
		/// </summary>
		private string ReportName = "";		
		/// <summary>
		/// Refreshed from clsAppSetting.ApplicationSetting.UserID on each GetData call. It is sent
		/// as USERID for every report except PReport1, which takes the user chosen in the lookup
		/// instead.
		/// </summary>
		private string strUserId = "";

		/// <summary>
		/// Text of the chosen period. TimePeriod overwrites it on each call and compares it against
		/// the resource labels.
		/// </summary>
		private string tp = "";

		/// <summary>
		/// Both the culture and the UI culture come from the LNCulture app setting, with user
		/// overrides turned off. The column captions and the period labels compared in TimePeriod
		/// are resource strings, so they follow this culture. It is set here so it applies before
		/// any control or resource text is read.
		/// </summary>
		protected override void InitializeCulture()
		{
			System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
			System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
			base.InitializeCulture();
		}

		protected void Page_Load(object sender, EventArgs e)
		{
			try
			{
				Common.CheckUserLogin(false);
				// A missing reportName makes Trim throw, and the catch below hands that exception
				// to Common.Error_Display.
				ReportName = Request["reportName"].Trim();
				// On the first request the lookups are bound before getGrid, because GetData reads
				// their selections. On postbacks the lookups keep their state and only the grid is
				// rebound. The charts are rebuilt only by the event handlers.
				if (!IsPostBack)
				{
					fillstep();
					fillworkflow();
					fillUserName();
					getGrid();
					GetChart();
				}
				else
				{
					getGrid();
				}
			}
			catch (System.Exception ex)
			{
				Common.Error_Display(ex);
			}

		}

		/// <summary>
		/// Binds datagridview to the result of the chosen report, then shows or hides the lookups
		/// the report uses: PReport1 keeps the user lookup and PReport2 keeps the step lookup. The
		/// formatting steps look up columns by name, so they rely on the procedure returning
		/// exactly these column names.
		/// </summary>
		public void getGrid()
		{
			if (ReportName == "AReport1")
			{
				GridLookup.ClientVisible = false;
				GridLookupStep.ClientVisible = false;
				// DataBind must come before any Columns[...] access, because with
				// AutoGenerateColumns the columns are only created during binding.
				this.datagridview.DataSource = GetData().Tables[0];
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				datagridview.Columns["WFNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["STEPNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["WFNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["STEPNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["PROCESSCOUNT"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PROCESSCOUNT"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;


				datagridview.Columns["WFNAME"].Caption = Resources.Resource.rptWorkflow.ToString();
				datagridview.Columns["STEPNAME"].Caption = Resources.Resource.rptStepname.ToString();
				datagridview.Columns["PROCESSCOUNT"].Caption = Resources.Resource.rptProcesscount.ToString();

			}
			else if (ReportName == "AReport2")
			{
				GridLookup.ClientVisible = false;
				GridLookupStep.ClientVisible = false;
				// TOTAL rows are removed by getDataUser. The WFNAME column is then hidden and the
				// grid is sorted by ACTIONDATE ascending.
				DataSet ds = getDataUser(GetData().Tables[0]);
				this.datagridview.DataSource = ds;
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				datagridview.Columns["WFNAME"].Visible = false;
				datagridview.Columns["PROCESSCOUNT"].Width = 10;
				datagridview.SortBy(datagridview.Columns["ACTIONDATE"], DevExpress.Data.ColumnSortOrder.Ascending);

				datagridview.Columns["ACTIONDATE"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["ACTIONDATE"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["PROCESSCOUNT"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PROCESSCOUNT"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["ACTIONDATE"].Caption = Resources.Resource.rptActiondate.ToString();
				datagridview.Columns["PROCESSCOUNT"].Caption = Resources.Resource.rptProcesscount.ToString();

			}
			else if (ReportName == "AReport3")
			{
				GridLookup.ClientVisible = false;
				GridLookupStep.ClientVisible = false;
				// AReport3 calls GetData twice, once here for table 0 and again below for table 1,
				// so the procedure runs twice per bind.
				this.datagridview.DataSource = GetData().Tables[0];
				this.datagridview.Styles.Header.Wrap = DefaultBoolean.True;
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				datagridview.Columns["PROCESSCOUNT"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PROCESSCOUNT"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PERCENTAGE"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PERCENTAGE"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["WFNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["WFNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;


				datagridview.Columns["WFNAME"].Caption = Resources.Resource.rptWorkflow.ToString();
				datagridview.Columns["PROCESSCOUNT"].Caption = Resources.Resource.rptProcesscount.ToString();
				datagridview.Columns["PERCENTAGE"].Caption = Resources.Resource.Rptpercentage.ToString();
				this.datagridview.Width = 300;

				// datagridview1 is made visible only in this branch, where it shows the second
				// result table.
				this.datagridview1.Visible = true;
				this.datagridview1.DataSource = GetData().Tables[1];
				this.datagridview1.AutoGenerateColumns = true;
				this.datagridview1.Width = 300;
				this.datagridview1.DataBind();
				datagridview1.Columns["PROCESSCOUNT"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview1.Columns["PROCESSCOUNT"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview1.Columns["PROCESSCOUNT"].Width = 50;
				datagridview1.Columns["PERCENTAGE"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview1.Columns["PERCENTAGE"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview1.Columns["PERCENTAGE"].Width = 50;
				datagridview1.Columns["STEPNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview1.Columns["STEPNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;


				datagridview1.Columns["STEPNAME"].Caption = Resources.Resource.rptStepname.ToString();
				datagridview1.Columns["PROCESSCOUNT"].Caption = Resources.Resource.rptProcesscount.ToString();
				datagridview1.Columns["PERCENTAGE"].Caption = Resources.Resource.Rptpercentage.ToString();

			}
			else if (ReportName == "PReport1")
			{
				GridLookupStep.ClientVisible = false;
				this.datagridview.DataSource = GetData().Tables[0];
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				datagridview.Columns["WFNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["WFNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["STEPNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["STEPNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["PROCESSCOUNT"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["PROCESSCOUNT"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;

				datagridview.Columns["WFNAME"].Caption = Resources.Resource.rptWorkflow.ToString();
				datagridview.Columns["STEPNAME"].Caption = Resources.Resource.rptStepname.ToString();
				datagridview.Columns["PROCESSCOUNT"].Caption = Resources.Resource.rptProcesscount.ToString();
			}
			else if (ReportName == "PReport2")
			{
				GridLookup.ClientVisible = false;
				this.datagridview.DataSource = GetData().Tables[0];
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				// PReport2 hides these five columns. ACTIONDATE and TIMETAKEN are the columns it
				// formats and captions.
				datagridview.Columns["STEPNAME"].Visible = false;
				datagridview.Columns["PROCESSID"].Visible = false;
				datagridview.Columns["ASSIGNEDDATE"].Visible = false;
				datagridview.Columns["DUEDAYS"].Visible = false;
				datagridview.Columns["STEPDATE"].Visible = false;
				datagridview.Columns["ACTIONDATE"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["ACTIONDATE"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["TIMETAKEN"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["TIMETAKEN"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;


				datagridview.Columns["ACTIONDATE"].Caption = Resources.Resource.rptActiondate.ToString();
				datagridview.Columns["TIMETAKEN"].Caption = Resources.Resource.rptTimetaken.ToString();

			}
			else if (ReportName == "PReport3")
			{
				GridLookup.ClientVisible = false;
				GridLookupStep.ClientVisible = false;
				this.datagridview.DataSource = GetData().Tables[0];
				// Header wrapping lets the longer prpt3 captions span several lines.
				this.datagridview.Styles.Header.Wrap = DefaultBoolean.True;
				this.datagridview.AutoGenerateColumns = true;
				this.datagridview.DataBind();
				datagridview.Columns["STEPNAME"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["STEPNAME"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;

				datagridview.Columns["DUEDAYS"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;
				datagridview.Columns["DUEDAYS"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["DAYSTAKEN"].HeaderStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				datagridview.Columns["DAYSTAKEN"].CellStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;

				datagridview.Columns["STEPNAME"].Caption = Resources.Resource.prpt3Stepname.ToString();
				datagridview.Columns["DAYSTAKEN"].Caption = Resources.Resource.prpt3Daystaken.ToString();
				datagridview.Columns["DUEDAYS"].Caption = Resources.Resource.prpt3Duedays.ToString();
			}
		}


		/// <summary>
		/// Returns a new DataSet whose single table holds the rows of dt whose WFNAME is not
		/// 'TOTAL'. For rows A, B, TOTAL the result has A and B. CopyToDataTable throws on an empty
		/// array, so when no row passes (an empty table, or only TOTAL rows) a full copy of dt is
		/// returned instead.
		/// </summary>
		public DataSet getDataUser(DataTable dt)
		{
			DataSet dsu = new DataSet();
			DataTable dtU = new DataTable();
			DataRow[] TotalDelFlag = null;
			TotalDelFlag = dt.Select("WFNAME <> 'TOTAL'");
			if (TotalDelFlag.Length != 0)
			{
				dtU = TotalDelFlag.CopyToDataTable();
				dsu.Tables.Add(dtU);
				// This orders the table's DefaultView by ACTIONDATE; the row order of the table
				// itself is unchanged.
				dsu.Tables[0].DefaultView.Sort = "ACTIONDATE";

			}
			else
			{
				dsu.Tables.Add(dt.Copy());
			}
			return dsu;
		}

		/// <summary>
		/// All reports call the same WF_REPORTS procedure with six parameters in the same order;
		/// only REPORTTYPE and the WFNAME or STEPID filter differ. Any exception is passed on to
		/// the caller.
		/// </summary>
		private DataSet GetData()
		{
			try
			{
				DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				// TimePeriod must run before the parameters are built, because it sets strStartdt
				// and strEnddt.
				TimePeriod();

				strUserId = System.Convert.ToString(clsAppSetting.ApplicationSetting.UserID);
				DataSet ds = new DataSet();
				// The two lists are parallel: each name sits at the same index as its value. Every
				// branch adds them in the same order: REPORTTYPE, STARTDATE, ENDDATE, USERID,
				// WFNAME, STEPID.
				System.Collections.ArrayList arrList = new System.Collections.ArrayList();
				System.Collections.ArrayList arrvalues = new System.Collections.ArrayList();
				
				switch (ReportName)
				{
					case "AReport1":

						arrList.Add("REPORTTYPE");
						// AReport1 and PReport1 both send REPORTTYPE 1. They differ only in where
						// USERID comes from.
						arrvalues.Add(1);
						arrList.Add("STARTDATE");
						arrvalues.Add(strStartdt);
						arrList.Add("ENDDATE");
						arrvalues.Add(strEnddt);
						arrList.Add("USERID");
						arrvalues.Add(strUserId);
						arrList.Add("WFNAME");
						// Filters that a report does not use are sent as DBNull.
						arrvalues.Add(System.DBNull.Value);
						arrList.Add("STEPID");
						arrvalues.Add(System.DBNull.Value);

						ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);
                        break;
					case "AReport2":

						arrList.Add("REPORTTYPE");
						arrvalues.Add(2);
						arrList.Add("STARTDATE");
						arrvalues.Add(strStartdt);
						arrList.Add("ENDDATE");
						arrvalues.Add(strEnddt);
						arrList.Add("USERID");
						arrvalues.Add(strUserId);
						arrList.Add("WFNAME");
						arrvalues.Add(System.DBNull.Value);
						arrList.Add("STEPID");
						arrvalues.Add(System.DBNull.Value);
						ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);

						break;
					case "AReport3":

						arrList.Add("REPORTTYPE");
						arrvalues.Add(3);
						arrList.Add("STARTDATE");
						arrvalues.Add(strStartdt);
						arrList.Add("ENDDATE");
						arrvalues.Add(strEnddt);
						arrList.Add("USERID");
						arrvalues.Add(strUserId);
						arrList.Add("WFNAME");
						// With no workflow chosen, the combo is set to its first item for display,
						// and that item's name is sent for this request.
						if (cmbWorkFlow.SelectedIndex == -1)
						{
							cmbWorkFlow.SelectedIndex = 0;
							arrvalues.Add(cmbWorkFlow.SelectedItem != null ? cmbWorkFlow.SelectedItem.ToString() : "");
						}
						else
						{
                            arrvalues.Add(cmbWorkFlow.SelectedItem.ToString());
                        }

						arrList.Add("STEPID");
						arrvalues.Add(System.DBNull.Value);
						ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);

						break;
					case "PReport1":

						arrList.Add("REPORTTYPE");
						arrvalues.Add(1);
						arrList.Add("STARTDATE");
						arrvalues.Add(strStartdt);
						arrList.Add("ENDDATE");
						arrvalues.Add(strEnddt);
						arrList.Add("USERID");
						// With no user focused, row 0 is focused, and the USERID of that row is
						// sent for this request.
						if (GridLookup.GridView.FocusedRowIndex == -1)
						{
							GridLookup.GridView.FocusedRowIndex = 0;
						}
						arrvalues.Add(GridLookup.GridView.GetRowValues(GridLookup.GridView.FocusedRowIndex, "USERID").ToString());

						arrList.Add("WFNAME");
						arrvalues.Add(System.DBNull.Value);
						arrList.Add("STEPID");
						arrvalues.Add(System.DBNull.Value);
						ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);

						break;
					case "PReport2":

						arrList.Add("REPORTTYPE");
						arrvalues.Add(5);
						arrList.Add("STARTDATE");
						arrvalues.Add(strStartdt);
						arrList.Add("ENDDATE");
						arrvalues.Add(strEnddt);
						arrList.Add("USERID");
						arrvalues.Add(strUserId);
						arrList.Add("WFNAME");
						arrvalues.Add(System.DBNull.Value);
						arrList.Add("STEPID");

						// With no step focused, the first row is focused and its STEPID is sent
						// for this request.
						if (GridLookupStep.GridView.FocusedRowIndex == -1)
						{
							GridLookupStep.GridView.FocusedRowIndex = 0;
							// On this first-row path Convert.ToString turns a null STEPID into an
							// empty string; the other path calls ToString on the value directly.
							arrvalues.Add(System.Convert.ToString(GridLookupStep.GridView.GetRowValues(GridLookupStep.GridView.FocusedRowIndex, "STEPID")));
						}
						else
						{
                            arrvalues.Add(GridLookupStep.GridView.GetRowValues(GridLookupStep.GridView.FocusedRowIndex, "STEPID").ToString());
                        }
						ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);

						break;

					case "PReport3":
						{

							arrList.Clear();
							arrvalues.Clear();
							arrList.Add("REPORTTYPE");
							// PReport3 sends REPORTTYPE 6 with the selected workflow name, chosen
							// the same way as in AReport3.
							arrvalues.Add(6);
							arrList.Add("STARTDATE");
							arrvalues.Add(strStartdt);
							arrList.Add("ENDDATE");
							arrvalues.Add(strEnddt);
							arrList.Add("USERID");
							arrvalues.Add(strUserId);
							arrList.Add("WFNAME");
							if (cmbWorkFlow.SelectedIndex == -1)
							{
								cmbWorkFlow.SelectedIndex = 0;
								arrvalues.Add(cmbWorkFlow.SelectedItem != null ? cmbWorkFlow.SelectedItem.ToString() : "");
							}
							else
							{
                                arrvalues.Add(cmbWorkFlow.SelectedItem.ToString());
                            }
							arrList.Add("STEPID");
							arrvalues.Add(System.DBNull.Value);
							ds = dbo.storeProcedureDataset("WF_REPORTS", arrList, arrvalues, null, null, null, null);

						}
						break;

				}

				// An unmatched ReportName falls through the switch, and the empty DataSet created
				// above is returned. The catch rethrows with a bare throw, which keeps the
				// original stack trace.
				return ds;
			}
			catch
			{
				throw;
			}
			return null;
		}

		/// <summary>
		/// Binds the step lookup to every step joined to its workflow, ordered by workflow name and
		/// then ORDERNO. PReport2 reads the STEPID of the focused row. Any failure is swallowed and
		/// leaves the lookup unbound.
		/// </summary>
		public void fillstep()
		{
			try
			{
				DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				DataSet Ds = new DataSet();
				Ds = dbo.cmdDataset("SELECT S.STEPID, S.STEPNAME,W.WFNAME FROM WFSTEPS S INNER JOIN WFMASTER W ON S.WFID = W.WFID ORDER BY W.WFNAME,S.ORDERNO");
				GridLookupStep.DataSource = Ds.Tables[0];
				GridLookupStep.DataBind();
			}
			catch
			{

			}
		}

		/// <summary>
		/// WFNAME is bound as both the text and the value, so the selected item GetData reads gives
		/// the workflow name. Any failure is swallowed.
		/// </summary>
		public void fillworkflow()
		{
			try
			{
				DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				DataSet Ds = new DataSet();
				Ds = dbo.cmdDataset("Select WFNAME  from WFMASTER");
				cmbWorkFlow.DataSource = Ds;
				cmbWorkFlow.TextField = "WFNAME";
				cmbWorkFlow.ValueField = "WFNAME";
				cmbWorkFlow.DataBind();
			}
			catch
			{

			}
		}

		/// <summary>
		/// Loads every user except UR0000, ordered by name. The query builds a DELFLAG column as
		/// USERID joined with DELFLAG. The table is saved in ViewState so GridLookup_DataBinding
		/// can restore it on postbacks. DELFLAG is hidden from the lookup, and the row handler that
		/// colours rows is attached.
		/// </summary>
		public void fillUserName()
		{
			try
			{
				DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				DataSet ds = new DataSet();
				DataTable dt = new DataTable();
				dt = dbo.cmdDataTable("SELECT USERNAME,USERID,USERID+DELFLAG DELFLAG  FROM USERMASTER WHERE USERID<>'UR0000' ORDER BY USERNAME");
                ds.Tables.Add(dt);
				GridLookup.DataSource = ds.Tables[0];
				this.ViewState["gridlookupdata"] = ds.Tables[0];
				GridLookup.DataBind();
                GridLookup.Columns["DELFLAG"].Visible = false;
                this.GridLookup.GridView.HtmlRowPrepared += GridView_HtmlRowPrepared;
            }
            catch
			{

			}
		}

        /// <summary>
        /// Takes the last character of the row's key value and paints the row red when it is "0".
        /// For example a key ending in 0 turns red, and one ending in 1 stays the default colour.
        /// The Substring call expects a key of at least one character.
        /// </summary>
        private void GridView_HtmlRowPrepared(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            string n = e.KeyValue.ToString();
            n = n.Substring(n.Length - 1, 1);
            if (n == "0")
            {
                e.Row.ForeColor = System.Drawing.Color.Red;
            }
        }

        /// <summary>
        /// Maps the period text to a range ending today. When nothing is selected, the six-month
        /// label is used. Example: at 14:30 on day D, one week gives start D-7 00:00 and end D
        /// 00:00. Text that matches no label leaves both dates unchanged, and any exception is
        /// swallowed.
        /// </summary>
        public void TimePeriod()
		{
			try
			{
				if (cmbTimePeriod.SelectedIndex == -1)
				{
					tp = Resources.Resource.rptPeriod6.ToString();
				}
				else
				{
					tp = cmbTimePeriod.SelectedItem.ToString();
				}
				// The comparisons are against localized resource labels, so the combo items must
				// carry the same resource text under the same culture.
				if (tp == Resources.Resource.rptPeriod1w.ToString())
				{
					strStartdt = System.DateTime.Parse(System.DateTime.Now.AddDays(-7).ToString("yyyy-MM-dd"));
					strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				}
				else if (tp == Resources.Resource.rptPeriod15.ToString())
				{
					strStartdt = System.DateTime.Parse(System.DateTime.Now.AddDays(-15).ToString("yyyy-MM-dd"));
					strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				}
				else if (tp == Resources.Resource.rptPeriod1m.ToString())
				{
					strStartdt = System.DateTime.Parse(System.DateTime.Now.AddMonths(-1).ToString("yyyy-MM-dd"));
					strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				}
				else if (tp == Resources.Resource.rptPeriod6.ToString())
				{
					strStartdt = System.DateTime.Parse(System.DateTime.Now.AddMonths(-6).ToString("yyyy-MM-dd"));
					strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				}
				else if (tp == Resources.Resource.rptPeriod1y.ToString())
				{
					strStartdt = System.DateTime.Parse(System.DateTime.Now.AddYears(-1).ToString("yyyy-MM-dd"));
					strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				}
			}
			catch
			{

			}
		}

		/// <summary>
		/// Returns a new DataSet holding the rows of dt whose PROCESSID equals ST. Single quotes
		/// are doubled so the filter expression stays valid; for example O'Neil becomes 'O''Neil'.
		/// A null ST is treated as empty. When no row matches, CopyToDataTable throws, the catch
		/// absorbs it, and null is returned.
		/// </summary>
		public System.Data.DataSet getDataPReport1(System.Data.DataTable dt, string ST)
		{
			try
			{
				DataSet dsu = new DataSet();

				DataRow[] TotalDelFlag = null;
				TotalDelFlag = dt.Select("PROCESSID = '" + (ST ?? "").Replace("'", "''") + "'");


				dsu.Tables.Add(TotalDelFlag.CopyToDataTable());


				return dsu;
			}
			catch
			{

			}
			return null;
		}

		/// <summary>
		/// Reloads the users, then rebinds the grid and charts for the matching period. Page_Load
		/// has already bound the grid once on this postback. Inside getGrid, GetData calls
		/// TimePeriod, which computes the same range again from the combo text.
		/// </summary>
		protected void cmbTimePeriod_SelectedIndexChanged(object sender, EventArgs e)
		{
			fillUserName();
			if (cmbTimePeriod.SelectedItem.ToString() == Resources.Resource.rptPeriod6.ToString())
			{
				strStartdt = System.DateTime.Parse(System.DateTime.Now.AddMonths(-6).ToString("yyyy-MM-dd"));
				strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				getGrid();
				GetChart();
			}
			if (cmbTimePeriod.SelectedItem.ToString() == Resources.Resource.rptPeriod1y.ToString())
			{
				strStartdt = System.DateTime.Parse(System.DateTime.Now.AddYears(-1).ToString("yyyy-MM-dd"));
				strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				getGrid();
				GetChart();
			}
			if (cmbTimePeriod.SelectedItem.ToString() == Resources.Resource.rptPeriod15.ToString())
			{
				strStartdt = System.DateTime.Parse(System.DateTime.Now.AddDays(-15).ToString("yyyy-MM-dd"));
				strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				getGrid();
				GetChart();
			}
			if (cmbTimePeriod.SelectedItem.ToString() == Resources.Resource.rptPeriod1m.ToString())
			{
				strStartdt = System.DateTime.Parse(System.DateTime.Now.AddMonths(-1).ToString("yyyy-MM-dd"));
				strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				getGrid();
				GetChart();
			}
			if (cmbTimePeriod.SelectedItem.ToString() == Resources.Resource.rptPeriod1w.ToString())
			{
				strStartdt = System.DateTime.Parse(System.DateTime.Now.AddDays(-7).ToString("yyyy-MM-dd"));
				strEnddt = System.DateTime.Parse(System.DateTime.Now.ToString("yyyy-MM-dd"));
				getGrid();
				GetChart();
			}

		}

		protected void cmbStepName_SelectedIndexChanged(object sender, EventArgs e)
		{
			// The returned set is discarded; GetChart runs its own query for the charts.
			GetData();
			GetChart();
		}

		protected void cmbWorkFlow_SelectedIndexChanged(object sender, EventArgs e)
		{
			GetData();
			GetChart();
		}

		protected void cmbUserName_SelectedIndexChanged(object sender, EventArgs e)
		{
			GetData();
			GetChart();
		}

        /// <summary>
        /// true sends a PDF download; the print button passes false to open the print dialog.
        /// </summary>
        protected void btnExport_Click(object sender, EventArgs e)
        {
            exportAndprint(true);
        }
        protected void btnPrint_Click(object sender, EventArgs e)
        {
            exportAndprint(false);
        }

        /// <summary>
        /// Builds one composite document: the main chart, a page break, then the main grid.
        /// AReport3 adds another page break, the second chart, a page break and the second grid.
        /// Pages are Letter landscape, fitted to one page wide. The printing system is disposed in
        /// the finally block whether export succeeds or fails.
        /// </summary>
        public void exportAndprint(bool exPrint)
        {
            PrintingSystem printing = new PrintingSystem();
            try
            {
            printing.PageSettings.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter;
            printing.PageSettings.Landscape = true;
            printing.Document.AutoFitToPagesWidth = 1;
            PrintableComponentLink cmlGridView = new PrintableComponentLink(printing);
            PrintableComponentLink cmlChartView = new PrintableComponentLink(printing);
            PrintableComponentLink cmlGridView2 = new PrintableComponentLink(printing);
            PrintableComponentLink cmlChartView2 = new PrintableComponentLink(printing);
            // Exporter 2 is pointed at datagridview1 by ID, so it exports the second grid.
            this.ASPxGridViewExporter2.GridViewID = "datagridview1";
            if (ReportName == "AReport3")
            {
                cmlGridView2.Component = this.ASPxGridViewExporter2;
                cmlChartView2.Component = WebChartControl2.Chart;
            }
            cmlGridView.Component = this.ASPxGridViewExporter1;
            // The charts are rebound before use, so the document shows the current selections;
            // ASPxGridViewExporter1 supplies the main grid.
            GetChart();
            this.WebChartControl1.DataBind();
            cmlChartView.Component = WebChartControl1.Chart;
            CompositeLink cmlComposite = new CompositeLink(printing);
            cmlComposite.Links.Add(cmlChartView);
            cmlComposite.Links.Add(new PageBreakLink());
            cmlComposite.Links.Add(cmlGridView);
            if (ReportName == "AReport3")
            {
                cmlComposite.Links.Add(new PageBreakLink());
                cmlComposite.Links.Add(cmlChartView2);
                cmlComposite.Links.Add(new PageBreakLink());
                cmlComposite.Links.Add(cmlGridView2);
            }
            // The composite's header and footer settings are used; the footer gets smaller
            // underlined text and the header a larger regular font.
            PageHeaderFooter phf = cmlComposite.PageHeaderFooter as PageHeaderFooter;
            phf.Footer.Font = (DevExpress.Drawing.DXFont)new System.Drawing.Font("Tahoma", 10, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(50)));
            phf.Header.Font = (DevExpress.Drawing.DXFont)new System.Drawing.Font("Tahoma", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(50)));
            // The footer has three parts: fixed text on the left, an empty middle, and the
            // generation time on the right.
            phf.Footer.Content.AddRange(new string[] { "Generated by MelraNex", "", System.DateTime.Now.ToString() });
            phf.Footer.LineAlignment = BrickAlignment.Center;
            // CreateDocument must run before export so the pages exist.
            cmlComposite.CreateDocument();
            if (exPrint)
            {
                using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
                {
                    // The PDF is built in memory and then written to the response as bytes. The
                    // file name comes from a localized title; PReport1, PReport2 and PReport3 all
                    // use the prpt1Title resource.
                    cmlComposite.PrintingSystem.ExportToPdf(stream);
                    Response.Clear();
                    Response.Buffer = false;
                    Response.AppendHeader("Content-Type", "application/pdf");
                    Response.AppendHeader("Content-Transfer-Encoding", "binary");
                    if (ReportName == "AReport1")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.rpt1Title.ToString() + ".pdf");
                    }
                    else if (ReportName == "AReport2")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.rpt2Title.ToString() + ".pdf");
                    }
                    else if (ReportName == "AReport3")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.rpt31Title.ToString() + ".pdf");
                    }
                    else if (ReportName == "PReport1")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.prpt1Title.ToString() + ".pdf");
                    }
                    else if (ReportName == "PReport2")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.prpt1Title.ToString() + ".pdf");
                    }
                    else if (ReportName == "PReport3")
                    {
                        Response.AppendHeader("Content-Disposition", "attachment; filename=" + Resources.Resource.prpt1Title.ToString() + ".pdf");
                    }
                    Response.BinaryWrite(stream.ToArray());
                    // CompleteRequest ends the pipeline, and the empty catch absorbs any exception
                    // raised by Response.End.
                    HttpContext.Current.ApplicationInstance.CompleteRequest();
                    try
                    {
                        Response.End();
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            else
            {
                // Without export, the print dialog of the printing system is opened for the
                // composite.
                cmlComposite.PrintDlg();
            }
            }
            finally
            {
                printing.Dispose();
            }
        }

        /// <summary>
        /// On postbacks the user table saved in ViewState is supplied as the data source, so the
        /// lookup can rebind without querying again.
        /// </summary>
        protected void GridLookup_DataBinding(object sender, EventArgs e)
		{
			if (this.ViewState["gridlookupdata"] != null)
			{
				GridLookup.DataSource = (DataTable)this.ViewState["gridlookupdata"];
			}
		}

		protected void GridLookup_ValueChanged(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Reloads the users, then queries and rebinds the charts for the new user selection.
		/// </summary>
		protected void GridLookup_TextChanged(object sender, EventArgs e)
		{
            fillUserName(); 
			GetData();
			GetChart();
		}

		/// <summary>
		/// Same sequence for a change in the step lookup, which PReport2 uses as its STEPID filter.
		/// </summary>
		protected void GridLookupStep_TextChanged(object sender, EventArgs e)
		{
            fillUserName();
			GetData();
			GetChart();
		}
        /// <summary>The charts show the report's data as the grid does; the second one the data set's second table.</summary>
        public void GetChart()
        {
            // The table-count checks bind null when GetData returns an empty set, for example when
            // ReportName is unknown.
            DataSet ds = GetData();
            WebChartControl1.DataSource = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            WebChartControl1.DataBind();
            if (WebChartControl2 != null) { WebChartControl2.DataSource = ds.Tables.Count > 1 ? ds.Tables[1] : null; WebChartControl2.DataBind(); }
        }
        /// <summary>
        /// A link that draws nothing but a page break at offset 0. The composite in exportAndprint
        /// puts it between sections so each chart and grid starts on a new page.
        /// </summary>
        public class PageBreakLink : DevExpress.XtraPrinting.Link
        {
            protected override void CreateDetail(BrickGraphics graph)
            {
                ((DevExpress.XtraPrinting.PrintingSystemBase)graph.PrintingSystem).InsertPageBreak(0f);
            }
        }
    }

}
