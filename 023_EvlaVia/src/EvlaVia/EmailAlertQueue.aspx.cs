/*
 * Lists queued alert emails whose send status is FAIL, lets the user purge entries older than a
 * chosen date, and exports the list. The first request fills the grid from GET_EMAILALERTQUEUELOG.
 * The resulting table is kept in ViewState, and GrdMain_DataBinding rebinds from it on later
 * requests. After each bind, GrdMain_DataBound passes every visible row's email body to client
 * script. The export menu streams a file built from the grid exporter through WriteResponse.
 */
using DBOperation;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections;
using System.IO;
using System.Net.Mime;


using DevExpress.Web;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;

namespace EvlaVia
{
    public partial class EmailAlertQueue : System.Web.UI.Page
    {

        #region Events
        protected void Page_Load(object sender, EventArgs e)
        {

            try
            {
                // The login check runs on every request, before the grid is filled or rows are
                // deleted.
                Common.CheckUserLogin(false);


                // Postbacks are told apart by the __EVENTARGUMENT form value; a postback without
                // it makes StartsWith throw, and the exception is shown through Error_Display.
                if (!IsPostBack)
                {
                    FillGrid();
                }
                else if (Request[postEventArgumentID].StartsWith("DeleteEmail##"))
                {
                    clsSQLDBOperation objdb = new clsSQLDBOperation(Common.GetConnStr());
                    try
                    {
                    objdb.OpenConnection();


                    // The date is written month first, which matches SQL Server style 101 used by
                    // CONVERT in the query.
                    string DelDate = dtDelete.Date.ToString("MM-dd-yyyy 00:00:00");
                    // Both sides are cut to the date, so rows from the chosen day itself are kept
                    // and only earlier days are removed.
                    objdb.cmdExecuteNonQuery(string.Format("DELETE FROM EMAILALERTQUEUE WHERE CAST(CONVERT(DATE,SRDATETIME,101) AS DATETIME)<CAST(CONVERT(DATE,'{0}',101) AS DATETIME)", DelDate));
                    }
                    finally
                    {
                    // The connection is closed and disposed even when the delete fails. After a
                    // failure the refill below is skipped.
                    objdb.closeConnection();
                    objdb.Dispose();
                    }
                    FillGrid();
                    // Pushes the refilled grid to the browser through the update panel.
                    UPMainTabs.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion


        #region Procedures
        protected void FillGrid()
        {
            try
            {

                GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;
                GrdMain.SettingsText.EmptyDataRow = " ";
                ArrayList parameters = new ArrayList();
                ArrayList parameterValues = new ArrayList();
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());

                parameters.Add("SENDSTATUS");
                parameterValues.Add("FAIL");
                System.Data.DataTable dt = objDB.storeProcedureDataTable("GET_EMAILALERTQUEUELOG", parameters, parameterValues);

                
                for (int irow = 0; irow <= dt.Rows.Count - 1; irow++)
                {
                    // Replaces the SHOWATTACHMENT flag with an image path: "1" becomes the
                    // attachment icon and any other value the other image.
                    dt.Rows[irow]["SHOWATTACHMENT"] = dt.Rows[irow]["SHOWATTACHMENT"].ToString() == "1" ? "images/workflow/Attachment.png" : "images/workflow/-1.png";
                }

                dt.AcceptChanges();

                GrdMain.DataSource = dt; //Same can be done by setting the object data source
                // Keeps the table in ViewState so GrdMain_DataBinding can rebind on postbacks
                // without querying again.
                this.ViewState["GridData"] = GrdMain.DataSource;
                GrdMain.DataBind();

                

                // The first row is focused and selected only when the grid has rows.
                if (GrdMain.VisibleRowCount > 0)
                {
                    GrdMain.FocusedRowIndex = 0;
                    GrdMain.Selection.SelectRow(0);
                }

                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        /// <summary>
        /// Gives each non-null cell a tooltip holding its full text.
        /// </summary>
        protected void GrdMain_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
           
            if (e.CellValue != null)
            {
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
        }

        /// <summary>
        /// Restores the ViewState table as the data source whenever the grid binds, so later binds
        /// use the data from the last FillGrid.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (this.ViewState["GridData"] != null)
            {
                grid.DataSource = this.ViewState["GridData"];
            }
        }

        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                // The help item triggers no export.
                if (e.Item.Name.ToString() == "TIHelpMain")
                    return;

                UpdatePanel1.Update();
                // The icon and details columns are hidden before the document is built, so they
                // are left out of every export format.
                exporter.GridView.Columns["SHOWATTACHMENT"].Visible = false;
                exporter.GridView.Columns["DETAILS"].Visible = false;
                string strfileName = "";

                using (MemoryStream output = new MemoryStream())
                using (PrintingSystem ps = new PrintingSystem())
                using (PrintableComponentLink link = new PrintableComponentLink(ps))
                {
                    link.Component = exporter;
                    link.Margins.Left = link.Margins.Right = 50;

                    link.Landscape = true;
                    link.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter;
                    link.CreateDocument(false);
                    // Shrinks the report so its full width fits on one page.
                    link.PrintingSystem.Document.AutoFitToPagesWidth = 1;
                    // An item name that is not listed leaves both the file name and the output
                    // empty.
                    switch (e.Item.Name.ToString())
                    {

                        case "TIPDF": //PDF
                            strfileName = "FailureEmailList.pdf";
                            link.ExportToPdf(output);
                            break;

                        case "TIXLS": //XLS
                            strfileName = "FailureEmailList.xls";
                            link.ExportToXls(output);
                            break;

                        case "TIXLSX": //XLSX
                            strfileName = "FailureEmailList.xlsx";
                            link.ExportToXlsx(output);
                            break;

                        case "TIRTF": //RTF
                            strfileName = "FailureEmailList.rtf";
                            link.ExportToRtf(output);
                            break;

                        case "TICSV": //CSV
                            strfileName = "FailureEmailList.csv";
                            link.ExportToCsv(output);
                            break;
                    }

                    string strContType = Common.GetMimeType(strfileName);
                    // The "attachment" disposition makes the browser download the file under
                    // strfileName.
                    WriteResponse(Response, output.ToArray(), "attachment", strContType, strfileName);
                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Sends a byte array as the entire response. It clears buffered content, allows only
        /// private caching, and sets the content type and a Content-Disposition header from the
        /// given type and file name. After writing and flushing, it suppresses further output and
        /// completes the request so the page's own markup is not appended to the file.
        /// </summary>
        public static void WriteResponse(HttpResponse response, byte[] filearray, string type, string conttype,
                                       string filename)
        {
            response.ClearContent();
            response.Buffer = true;
            response.Cache.SetCacheability(HttpCacheability.Private);
            response.ContentType = conttype;
            System.Net.Mime.ContentDisposition cd = new System.Net.Mime.ContentDisposition();
            cd.FileName = filename;
            cd.DispositionType = type;
            response.AddHeader("Content-Disposition", cd.ToString());
            response.BinaryWrite(filearray);
            response.Flush();
            response.SuppressContent = true;
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }

        /// <summary>
        /// Collects the EMAILBODY value of each visible row, in row order, and publishes the list
        /// to client script as cp_values. Any previous entry is replaced. Errors are swallowed so a
        /// failure here does not stop the page from rendering.
        /// </summary>
        protected void GrdMain_DataBound(object sender, EventArgs e)
        {
            try
            {
                var grid = sender as ASPxGridView;
                var emailbody = new List<string>();
                for (int irow = 0; irow < grid.VisibleRowCount; irow++)
                {
                    string emailbodyhtml = grid.GetRowValues(irow, "EMAILBODY").ToString();
                    emailbody.Add(emailbodyhtml);
                }
                if (emailbody.Count > 0)
                {
                    if (grid.JSProperties.ContainsKey("cp_values"))
                    {
                        grid.JSProperties.Remove("cp_values");
                    }
                    grid.JSProperties.Add("cp_values", emailbody);
                }
            }
            catch (Exception)
            {
              
            }
        }
    }
}
