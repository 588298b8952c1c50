/*
 * Shows the history of one workflow instance tied to a document, with each step's user actions
 * nested under it. On the first request, Page_Load reads the instance id, file id and file name
 * from the request. It then fills the instance combo and calls FillStepTransitionHistory. That
 * method runs a stored procedure that returns three tables, names them, adds a marker column, and
 * stores the DataSet in Session["dsWorkflow"]. It then binds the master grid and fills the hidden
 * field and status labels. Later callbacks read that Session copy rather than the database:
 * re-binding the grids, filtering detail rows, and building the attachment popup menu. The export
 * menu writes the master grid to PDF, XLS, XLSX, RTF or CSV.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using DevExpress.Web;
using JalraVex;

namespace EvlaVia
{
	public partial class WF_WorkFlowHistory : System.Web.UI.Page
	{
		/// <summary>
		/// Instance to show; -1 means no instance was given, so the page lists instances found by
		/// file id instead. These three fields are set only on the first request, because a new
		/// page object serves each postback.
		/// </summary>
		private int WFInstanceID;
		private string fileid;
		private string FileName;

		/// <summary>
		/// Each method that queries creates its own connection object here and closes it before
		/// binding.
		/// </summary>
		private DBOperation.clsSQLDBOperation objDB;

		/// <summary>
		/// Set by mnuExporter_ItemClick and read by Detail_gvWFhistory_DataBound, so detail grids
		/// bound during an export hide their attachment column.
		/// </summary>
		bool isExportAction;
		/// <summary>
		/// Parallel lists passed to storeProcedureDataset: the name at index i goes with the value
		/// at index i.
		/// </summary>
		private System.Collections.ArrayList arrParam;
		private System.Collections.ArrayList arrValue;

		/// <summary>
		/// Result of the last FillStepTransitionHistory call; callbacks read the Session copy, not
		/// this field.
		/// </summary>
		private DataSet dsWorkflow;

		/// <summary>
		/// Culture and UI culture both come from the LNCulture app setting, with user overrides
		/// off; this runs before controls load, so the "g" date format and resource strings follow
		/// it.
		/// </summary>
		protected override void InitializeCulture()
		{
			System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
			System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
			base.InitializeCulture();
		}
		protected void Page_Load(object sender, System.EventArgs e)
		{
			try
			{
				// Runs on every request, postbacks included, before any data is read.
				Common.CheckUserLogin(false);

				if (!IsPostBack)
				{
					// A missing or non-numeric INSTANCEID throws here, and the catch below reports
					// it through Error_Display.
					WFInstanceID = Convert.ToInt32(Request["INSTANCEID"].ToString().Trim());
					fileid = Request["FILEID"].ToString().Trim();
					FileName = Request["FILENAME"].ToString().Trim();
					objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
					objDB.OpenConnection();
					if (WFInstanceID != -1)
					{
						// The WFINSTANCE column joins the workflow name with its start date in SQL
						// Server CONVERT style 100, which gives month, day, year and 12-hour time,
						// in square brackets for the combo text.
						DataTable dtRet = objDB.cmdDataTable("SELECT WFNAME,DOCNAMES,INSTANCEID,WFNAME + ' [' + CONVERT(VARCHAR,INITIATEDATE,100) + ']' WFINSTANCE FROM WFINSTANCEMASTER_LOG WHERE INSTANCEID=" + WFInstanceID.ToString());
						if (dtRet.Rows.Count > 0)
						{
							// DOCNAMES keeps names separated by ♠; for example "a.pdf♠b.doc" is
							// shown as "a.pdf,b.doc".
							lblFileName.Text = dtRet.Rows[0]["DOCNAMES"].ToString().Replace("♠", ",");
						}

						objDB.closeConnection();

						cmbWF.DataSource = dtRet;
						cmbWF.TextField = "WFINSTANCE";
						cmbWF.ValueField = "INSTANCEID";
						cmbWF.DataBind();
						// With exactly one row the combo is preselected; the history is loaded for
						// the requested id either way.
						if (dtRet.Rows.Count == 1)
						{
							cmbWF.Value = dtRet.Rows[0]["INSTANCEID"].ToString();
						}
						FillStepTransitionHistory(WFInstanceID);

					}
					else
					{
						// No instance id: the file name from the request is shown and the
						// instances are looked up by file id.
						lblFileName.Text = FileName;

						objDB.closeConnection();
						FillWorkflowLookup();
					}

				}
				else
				{
					// A client postback argument such as "UpdateGrid##42##x" reloads instance 42:
					// the prefix is removed, the rest is split on "##", and only the first part is
					// used.
					if (Request[postEventArgumentID].Contains("UpdateGrid##"))
					{
						string[] tmparr = Request[postEventArgumentID].Replace("UpdateGrid##", "").Split(new string[] { "##" }, StringSplitOptions.None);
						string instanceid = tmparr[0].ToString();

						FillStepTransitionHistory(Convert.ToInt32(instanceid));

					}
				}
			}
			catch (Exception ex)
			{
				Common.Error_Display(ex);
			}
		}
		/// <summary>
		/// Returns every instance whose DOCIDS contains the given id as a substring, newest first.
		/// On error it reports the exception and returns null.
		/// </summary>
		private DataTable GetWorkflowByFileID(string FileID)
		{
			try
			{
				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();

				// A null id becomes empty, and single quotes are doubled so the value stays inside
				// the SQL string literal; an empty id gives LIKE '%%', which matches every row
				// with non-null DOCIDS.
				string safeFileID = (FileID ?? string.Empty).Replace("'", "''");
				DataTable dtWF = objDB.cmdDataTable("SELECT INSTANCEID,WFNAME + ' [' + CONVERT(VARCHAR,INITIATEDATE,100) + ']' WFINSTANCE FROM WFINSTANCEMASTER_LOG WHERE DOCIDS LIKE '%" + safeFileID + "%' ORDER BY INITIATEDATE DESC");
				objDB.closeConnection();

				return dtWF;
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
				return null;
			}

		}
		/// <summary>
		/// Binds the combo to the instances for fileid, selects the first (newest) one and loads
		/// its history; with no rows the grid and labels stay as they were.
		/// </summary>
		private void FillWorkflowLookup()
		{
			try
			{
				JalraVex.MelranexWorkflow.Workflow ObjWF = new JalraVex.MelranexWorkflow.Workflow();

				DataTable dtWF = GetWorkflowByFileID(fileid);

				cmbWF.DataSource = dtWF;
				cmbWF.TextField = "WFINSTANCE";
				cmbWF.ValueField = "INSTANCEID";
				cmbWF.DataBind();

				// If the lookup returned null, reading Rows throws and the catch reports it.
				if (dtWF.Rows.Count > 0)
				{
					cmbWF.SelectedIndex = 0;
					FillStepTransitionHistory(Convert.ToInt32(dtWF.Rows[0]["INSTANCEID"].ToString()));
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Loads one instance's history, caches it in Session, binds the master grid and sets the
		/// header values; the other handlers depend on the Session copy written here.
		/// </summary>
		private void FillStepTransitionHistory(int InstanceID)
		{
			try
			{

				arrParam = new System.Collections.ArrayList();
				arrValue = new System.Collections.ArrayList();
				arrParam.Add("INSTANCEID");
				arrValue.Add(InstanceID);

				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();

				dsWorkflow = objDB.storeProcedureDataset("WF_GETWFHISTORYBYFILE", arrParam, arrValue, null, null, null, null);
				objDB.closeConnection();

				// Tables are named by position, so the procedure must return master, step details
				// and user actions in that order; all later code uses these names.
				dsWorkflow.Tables[0].TableName = "WFINSTANCEMASTER";
				dsWorkflow.Tables[1].TableName = "WFINSTANCEDETAILS";
				dsWorkflow.Tables[2].TableName = "WFUSERACTION";
				// COLATTACHMENT holds "kind♠image♠id": M for a step row keyed by PROCESSID, D for
				// an action row keyed by USERACTIONID. The image is -1.png without attachments and
				// attachment.png otherwise; for example, step 7 with documents gives
				// "M♠attachment.png♠7".
				dsWorkflow.Tables["WFINSTANCEDETAILS"].Columns.Add("COLATTACHMENT");

				foreach (DataRow dr in dsWorkflow.Tables["WFINSTANCEDETAILS"].Rows)
				{
					if (dr["REFDOCSID"] == DBNull.Value)
					{
						dr["COLATTACHMENT"] = "M♠-1.png♠" + dr["PROCESSID"].ToString();
					}
					else
					{
						dr["COLATTACHMENT"] = "M♠attachment.png♠" + dr["PROCESSID"].ToString();
					}
				}

				dsWorkflow.Tables["WFUSERACTION"].Columns.Add("COLATTACHMENT");

				foreach (DataRow dr in dsWorkflow.Tables["WFUSERACTION"].Rows)
				{
					if (dr["ATTACHDOCSID"] == DBNull.Value)
					{
						dr["COLATTACHMENT"] = "D♠-1.png♠" + dr["USERACTIONID"].ToString();
					}
					else
					{
						dr["COLATTACHMENT"] = "D♠attachment.png♠" + dr["USERACTIONID"].ToString();
					}
				}

				// Stored before binding, because the grid DataBinding handler and the detail-row
				// and menu handlers read the DataSet from Session.
				Session["dsWorkflow"] = dsWorkflow;

				fillWorkflowHistory(dsWorkflow);


				// Header values go into hdnLableValue keyed by label name instead of into the
				// labels; Rows[0] needs at least one master row, or the catch reports the error.
				hdnLableValue["lblInitiatedBy"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["TRIGGERTYPE"].ToString() + " (" + dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["TRIGGEREDBY"].ToString() + ")";
				hdnLableValue["lblStartDt"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["INITIATEDATE"].ToString();
				hdnLableValue["lblInitialComments"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["COMMENTS"].ToString();
				lblInitialComments.ToolTip = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["COMMENTS"].ToString();
				lblManagers.Text = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["MANAGERS"].ToString();
				lblWatchers.Text = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["WATCHERS"].ToString();

				// Completed is checked before cancelled, so a row flagged as both shows as
				// completed; DBNull in either flag makes Convert.ToBoolean throw.
				if (Convert.ToBoolean(dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["COMPLETED"]))
				{
					hdnLableValue["STATUS"] = "COMPLETED";
					hdnLableValue["lblStatus"] = Resources.Resource.WF_StatusCompleted;
					hdnLableValue["lblEndByCap"] = Resources.Resource.WF_Cap_CompletedBy;
					hdnLableValue["lblEndDtCap"] = Resources.Resource.WF_Cap_CompletedDt;
					hdnLableValue["lblEndBy"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["COMPLETIONTYPE"].ToString(); ;
					hdnLableValue["lblEndDt"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["COMPLETEDDATE"].ToString();
					hdnLableValue["lblEndComments"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["INSTANCECOMMENTS"].ToString();
					lblEndComments.ToolTip = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["INSTANCECOMMENTS"].ToString();

					// The end-by, end-date and end-comment labels are shown only for completed or
					// cancelled instances and are hidden while the instance is in process.
					lblEndByCap.ClientVisible = true;
					lblEndDtCap.ClientVisible = true;
					lblEndCommentsCap.ClientVisible = true;
					lblEndBy.ClientVisible = true;
					lblEndDt.ClientVisible = true;
					lblEndComments.ClientVisible = true;
				}
				else if (Convert.ToBoolean(dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["CANCELLED"]))
				{
					hdnLableValue["STATUS"] = "CANCELLED";
					hdnLableValue["lblStatus"] = Resources.Resource.WF_StatusCancelled;
					hdnLableValue["lblEndByCap"] = Resources.Resource.WF_Cap_CancelledBy; ;
					hdnLableValue["lblEndDtCap"] = Resources.Resource.WF_Cap_CancelledDt;
					hdnLableValue["lblEndBy"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["CANCELLATIONTYPE"].ToString(); ;
					hdnLableValue["lblEndDt"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["CANCELLEDDATE"].ToString();
					hdnLableValue["lblEndComments"] = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["INSTANCECOMMENTS"].ToString();
					lblEndComments.ToolTip = dsWorkflow.Tables["WFINSTANCEMASTER"].Rows[0]["INSTANCECOMMENTS"].ToString();

					lblEndByCap.ClientVisible = true;
					lblEndDtCap.ClientVisible = true;
					lblEndCommentsCap.ClientVisible = true;
					lblEndBy.ClientVisible = true;
					lblEndDt.ClientVisible = true;
					lblEndComments.ClientVisible = true;
				}
				else
				{
					hdnLableValue["STATUS"] = "VISIBLE";
					hdnLableValue["lblStatus"] = Resources.Resource.WF_StatusInprocess;

					lblEndByCap.ClientVisible = false;
					lblEndDtCap.ClientVisible = false;
					lblEndCommentsCap.ClientVisible = false;
					lblEndBy.ClientVisible = false;
					lblEndDt.ClientVisible = false;
					lblEndComments.ClientVisible = false;
				}

			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Rebuilds the master grid columns from whatever columns the detail table has, so the grid
		/// follows the procedure's result set; DateTime columns use "g", short date plus short time
		/// in the current culture.
		/// </summary>
		private void fillWorkflowHistory(DataSet dsWorkflow)
		{
			try
			{
				DataTable dt = new DataTable();

				// Clearing first stops repeated loads, such as a combo change, from adding a
				// second copy of every column.
				Master_gvWFhistory.Columns.Clear();

				Master_gvWFhistory.DataSource = dsWorkflow.Tables["WFINSTANCEDETAILS"];


				foreach (DataColumn dc in dsWorkflow.Tables["WFINSTANCEDETAILS"].Columns)
				{
					GridViewDataTextColumn gridColumn = new GridViewDataTextColumn();
					if (dc.DataType == System.Type.GetType("System.DateTime"))
					{
						gridColumn.PropertiesEdit.DisplayFormatString = "g";
					}

					gridColumn.FieldName = dc.ColumnName;
					if (gridColumn.FieldName == "COLATTACHMENT")
					{
						// The marker column is rendered by the WFDetailAttachmentButton template,
						// not as text.
						gridColumn.DataItemTemplate = new WFDetailAttachmentButton();
					}

					Master_gvWFhistory.Columns.Add(gridColumn);

				}

				Master_gvWFhistory.SettingsBehavior.AllowGroup = false;

				Master_gvWFhistory.DataBind();

				// Captions and widths are applied after binding; a column name the procedure
				// doesn't return throws, and the remaining settings are skipped.
				CustomizeGridColumns_Master();
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Reloads the history for the instance id picked in the combo.
		/// </summary>
		protected void cmbWF_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			try
			{
				FillStepTransitionHistory(Convert.ToInt32(cmbWF.Value));
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}
		/// <summary>
		/// Each expanded master row gets a detail grid showing the WFUSERACTION rows whose
		/// PROCESSID equals that master row's key; with key 7 the filter is "PROCESSID = 7",
		/// unquoted, so the key must be numeric.
		/// </summary>
		protected void GrdWorkFlowDetail_BeforePerformDataSelect(Object sender, EventArgs e)
		{
			try
			{
				DataView dataView = new DataView(((DataSet)Session["dsWorkflow"]).Tables["WFUSERACTION"]);
				ASPxGridView dataGrid = (ASPxGridView)sender;
				dataView.RowFilter = "PROCESSID = " + dataGrid.GetMasterRowKeyValue().ToString();
				dataGrid.DataSource = dataView;

			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Resets the data source from Session so that re-binds during callbacks, when
		/// FillStepTransitionHistory has not run, still have data.
		/// </summary>
		protected void Master_gvWFhistory_DataBinding(object sender, EventArgs e)
		{
			try
			{
				DataSet ds = (DataSet)Session["dsWorkflow"];
				Master_gvWFhistory.DataSource = ds.Tables["WFINSTANCEDETAILS"];
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}

		}
		/// <summary>
		/// A VisibleIndex of -1 hides a column but keeps its field, so values such as REFDOCSID
		/// stay readable through GetRowValues. The visible widths add up to 14+14+17+15+15+21+4 =
		/// 100 percent.
		/// </summary>
		private void CustomizeGridColumns_Master()
		{
			try
			{
				Master_gvWFhistory.Columns["INSTANCEID"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["PROCESSID"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["ASSIGNEDBY"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["ASSIGNTYPE"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["REFDOCSNAME"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["FLAGNAME"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["COPYLOCATION"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["MOVELOCATION"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["ASSIGNTYPE"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["DOCNOTES"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["INDEXNAMES"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["REFDOCSID"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["LINKLOCATION"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["RELATETO"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["SECTIONNAME"].VisibleIndex = -1;
				Master_gvWFhistory.Columns["SECTEMPNAME"].VisibleIndex = -1;

				Master_gvWFhistory.Columns["STEPNAME"].Caption = Resources.Resource.clsGrid_WFCap_StepName;
				Master_gvWFhistory.Columns["STEPINSTRUCTIONS"].Caption = Resources.Resource.clsGrid_WFCap_StepInstruction;
				Master_gvWFhistory.Columns["DELEGATEDTO"].Caption = Resources.Resource.clsGrid_WFCap_DeleteeTo;
				Master_gvWFhistory.Columns["ASSIGNEDDATE"].Caption = Resources.Resource.clsGrid_WFCap_StartDt;
				Master_gvWFhistory.Columns["ASSIGNTYPE"].Caption = Resources.Resource.clsGrid_WFCap_AssignType;
				Master_gvWFhistory.Columns["ASSIGNEDBY"].Caption = Resources.Resource.clsGrid_WFCap_AssignedBy;
				Master_gvWFhistory.Columns["REFDOCSNAME_SEP"].Caption = Resources.Resource.clsGrid_WFCap_RefDoc;
				Master_gvWFhistory.Columns["PARTICIPANTLIST"].Caption = Resources.Resource.clsGrid_WFCap_Participants;
				Master_gvWFhistory.Columns["FLAGNAME"].Caption = Resources.Resource.clsGrid_WFCap_Flag;
				Master_gvWFhistory.Columns["COPYLOCATION"].Caption = Resources.Resource.clsGrid_WFCap_CopyTo;
				Master_gvWFhistory.Columns["MOVELOCATION"].Caption = Resources.Resource.clsGrid_WFCap_MoveTo;
				Master_gvWFhistory.Columns["DOCNOTES"].Caption = Resources.Resource.clsGrid_WFCap_DocNote;
				Master_gvWFhistory.Columns["INDEXNAMES"].Caption = Resources.Resource.clsGrid_WFCap_Index;
				Master_gvWFhistory.Columns["COLATTACHMENT"].Caption = " ";

				Master_gvWFhistory.Columns["STEPNAME"].Width = Unit.Percentage(14);
				Master_gvWFhistory.Columns["ASSIGNEDDATE"].Width = Unit.Percentage(14);
				Master_gvWFhistory.Columns["PARTICIPANTLIST"].Width = Unit.Percentage(17);
				Master_gvWFhistory.Columns["DELEGATEDTO"].Width = Unit.Percentage(15);
				Master_gvWFhistory.Columns["STEPINSTRUCTIONS"].Width = Unit.Percentage(15);
				Master_gvWFhistory.Columns["REFDOCSNAME_SEP"].Width = Unit.Percentage(21);
				Master_gvWFhistory.Columns["COLATTACHMENT"].Width = Unit.Percentage(4);
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Fills MnuGrid with one item per attachment of step processid. Names come from
		/// REFDOCSNAME split on ♠ and ids from REFDOCSID split on commas, paired by position. For
		/// example, "a.pdf♠b.xlsx" with "10,11" gives the items a.pdf (10) and b.xlsx (11).
		/// </summary>
		private void GenerateMenu(int processid)
		{
			try
			{
				DataView dvsys = new DataView(((DataSet)Session["dsWorkflow"]).Tables["WFINSTANCEDETAILS"]);
				dvsys.RowFilter = "PROCESSID = " + processid.ToString();

				DataTable dtLF = dvsys.ToTable();

				string strimg = "";

				// Cleared first, so the popup shows only the documents of the item just clicked.
				MnuGrid.Items.Clear();

				for (int i = 0; i <= dtLF.Rows.Count - 1; i++)
				{
					if (dtLF.Rows[i]["REFDOCSNAME"].ToString() != "")
					{
						string[] doclist = dtLF.Rows[i]["REFDOCSNAME"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
						string[] docIdlist = dtLF.Rows[i]["REFDOCSID"].ToString().Split(new string[] { "," }, StringSplitOptions.None);

						for (int j = 0; j <= doclist.Length - 1; j++)
						{
							// Empty names are skipped, and a name at a position with no matching
							// id gets no menu item.
							if (!string.IsNullOrEmpty(doclist[j].ToString()) && j < docIdlist.Length)
							{
								DevExpress.Web.MenuItem mnuLF = new DevExpress.Web.MenuItem();
								mnuLF.Text = doclist[j].ToString();
								mnuLF.Name = docIdlist[j].ToString();

								// The extension without its dot picks the icon, for example "pdf"
								// looks for images\Folder\pdf.png; a missing icon file falls back
								// to others.png.
								strimg = Path.GetExtension(doclist[j].ToString()).Replace(".", "");
								if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + strimg + ".png")))
								{
									strimg = string.Format("images\\Folder\\{0}.png", strimg); ;
								}
								else
								{
									strimg = "images\\Folder\\others.png";
								}
								mnuLF.Image.Url = strimg;
								MnuGrid.Items.Add(mnuLF);
							}
						}

					}
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// Applied to each detail grid after it binds. The ACTIONDATE cast needs that column to be
		/// a date column; otherwise the null result throws and the remaining settings are skipped.
		/// The visible widths set here take 20+30+4 percent.
		/// </summary>
		private void CustomizeGridColumns_Detail(ASPxGridView detailGrid)
		{
			try
			{

				(detailGrid.Columns["ACTIONDATE"] as GridViewDataDateColumn).PropertiesDateEdit.DisplayFormatString = "g";
				detailGrid.Columns["PROCESSID"].VisibleIndex = -1;
				detailGrid.Columns["ATTACHDOCSID"].VisibleIndex = -1;
				detailGrid.Columns["USERACTIONID"].VisibleIndex = -1;
				detailGrid.Columns["ATTACHDOCSNAME"].VisibleIndex = -1;

				detailGrid.Columns["ACTIONBY"].Caption = Resources.Resource.clsGrid_WFCap_ActionBy;
				detailGrid.Columns["TRANSITIONNAME"].Caption = Resources.Resource.clsGrid_WFCap_Transition;
				detailGrid.Columns["ACTIONDATE"].Caption = Resources.Resource.clsGrid_WFCap_ActionDt;
				detailGrid.Columns["COMMENTS"].Caption = Resources.Resource.clsGrid_WFCap_Comment;
				detailGrid.Columns["ATTACHDOCSNAME_SEP"].Caption = Resources.Resource.clsGrid_WFCap_AttachDoc;
				detailGrid.Columns["COLATTACHMENT"].Caption = " ";

				detailGrid.Columns["ACTIONDATE"].Width = Unit.Percentage(20);
				detailGrid.Columns["ATTACHDOCSNAME_SEP"].Width = Unit.Percentage(30);
				detailGrid.Columns["COLATTACHMENT"].Width = Unit.Percentage(4);
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}
		/// <summary>
		/// Template and captions are set on every bind, because detail grids are created per
		/// expanded row; during an export the attachment column is hidden instead.
		/// </summary>
		protected void Detail_gvWFhistory_DataBound(object sender, System.EventArgs e)
		{
			try
			{
				ASPxGridView gridView = (ASPxGridView)sender;
				CustomizeGridColumns_Detail(gridView);

				((GridViewDataColumn)gridView.Columns["COLATTACHMENT"]).DataItemTemplate = new WFDetailAttachmentButton();
				if (isExportAction)
				{
					((GridViewDataColumn)gridView.Columns["COLATTACHMENT"]).Visible = false;
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}
		/// <summary>
		/// Exports the master grid as "Workflow History" in the chosen format; "TIExporterMenu" is
		/// the parent item and does nothing. An unknown item name still hides the attachment column
		/// but writes no file.
		/// </summary>
		protected void mnuExporter_ItemClick(object source, DevExpress.Web.MenuItemEventArgs e)
		{
			try
			{
				if (e.Item.Name.ToString() == "TIExporterMenu")
				{
					return;
				}

				exporter.FileName = Path.GetFileName("Workflow History");
				// The column is hidden and the flag set before writing, so the master grid and any
				// detail grids bound during the export leave out the attachment buttons.
				Master_gvWFhistory.Columns["COLATTACHMENT"].Visible = false;
				isExportAction = true;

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
		/// <summary>
		/// After a detail row is expanded or collapsed, the Session source and the button template
		/// are set again on the code-built attachment column, so its cells keep their button.
		/// </summary>
		protected void Master_gvWFhistory_AfterPerformCallback(object sender, ASPxGridViewAfterPerformCallbackEventArgs e)
		{
			try
			{
				if (e.CallbackName.ToString().ToUpper() == "SHOWDETAILROW" || e.CallbackName.ToString().ToUpper() == "HIDEDETAILROW")
				{
					DataSet ds = (DataSet)Session["dsWorkflow"];
					Master_gvWFhistory.DataSource = ds.Tables["WFINSTANCEDETAILS"];

					((GridViewDataColumn)Master_gvWFhistory.Columns["COLATTACHMENT"]).DataItemTemplate = new WFDetailAttachmentButton();
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}

		}
		/// <summary>
		/// For master rows with no referenced documents, the button image is swapped for -1.png and
		/// the cell is disabled. GetRowValues with one field returns that value, and
		/// DBNull.ToString() is empty, so null ids count as empty.
		/// </summary>
		protected void Master_gvWFhistory_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
		{

			try
			{
				if (e.DataColumn.FieldName == "COLATTACHMENT")
				{
					object value = Master_gvWFhistory.GetRowValues(e.VisibleIndex, new string[] { "REFDOCSID" });
					if (string.IsNullOrEmpty(value.ToString()))
					{
						ASPxImage img = Master_gvWFhistory.FindRowCellTemplateControl(e.VisibleIndex, e.DataColumn, "Imgbtn") as ASPxImage;
						if (img != null) img.ImageUrl = "images\\Flags\\-1.png";
						e.Cell.Enabled = false;
					}
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}

		/// <summary>
		/// The parameter has the form "&lt;M|D&gt;_WFATTACHMENT##id". For example,
		/// "M_WFATTACHMENT##7" builds the menu for step 7, and the D form builds it for one user
		/// action. cp_JSPROP tells the client the menu is ready; any other parameter leaves the
		/// menu unchanged and sets no property.
		/// </summary>
		protected void cbPnlMenu_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
		{
			try
			{
				if (e.Parameter.StartsWith("D_WFATTACHMENT"))
				{
					string[] tmparr = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
					GenerateGridAttachmentMenu(Convert.ToInt32(tmparr[1]));
					cbPnlMenu.JSProperties["cp_JSPROP"] = "WFATTACHMENT";
				}
				else if (e.Parameter.StartsWith("M_WFATTACHMENT"))
				{
					string[] tmparr = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
					GenerateMenu(Convert.ToInt32(tmparr[1]));
					cbPnlMenu.JSProperties["cp_JSPROP"] = "WFATTACHMENT";
				}

			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}
		}
		/// <summary>
		/// Same pairing as GenerateMenu, but for one user action: WFUSERACTION is filtered by
		/// USERACTIONID, with ATTACHDOCSNAME split on ♠ and ATTACHDOCSID split on commas; names
		/// without a matching id are dropped.
		/// </summary>
		public void GenerateGridAttachmentMenu(int useractionid)
		{
			try
			{
				DataView dvsys = new DataView(((DataSet)Session["dsWorkflow"]).Tables["WFUSERACTION"]);
				dvsys.RowFilter = "USERACTIONID = " + useractionid.ToString();

				DataTable dtLF = dvsys.ToTable();
				string strimg = "";

				MnuGrid.Items.Clear();

				for (int i = 0; i <= dtLF.Rows.Count - 1; i++)
				{
					if (dtLF.Rows[i]["ATTACHDOCSNAME"].ToString() != "")
					{
						string[] doclist = dtLF.Rows[i]["ATTACHDOCSNAME"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
						string[] docIdlist = dtLF.Rows[i]["ATTACHDOCSID"].ToString().Split(new string[] { "," }, StringSplitOptions.None);

						for (int j = 0; j <= doclist.Length - 1; j++)
						{
							if (!string.IsNullOrEmpty(doclist[j].ToString()) && j < docIdlist.Length)
							{
								DevExpress.Web.MenuItem mnuLF = new DevExpress.Web.MenuItem();
								mnuLF.Text = doclist[j].ToString();
								mnuLF.Name = docIdlist[j].ToString();

								strimg = Path.GetExtension(doclist[j].ToString()).Replace(".", "");
								if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + strimg + ".png")))
								{
									strimg = string.Format("images\\Folder\\{0}.png", strimg); ;
								}
								else
								{
									strimg = "images\\Folder\\others.png";
								}
								mnuLF.Image.Url = strimg;
								MnuGrid.Items.Add(mnuLF);
							}
						}

					}
				}
			}
			catch (Exception ep)
			{
				Common.Error_Display(ep);
			}

		}
	}
}
