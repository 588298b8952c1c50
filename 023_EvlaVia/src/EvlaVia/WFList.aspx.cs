/*
 * Lists the stored workflows in a DevExpress grid and lets the user copy or delete the selected
 * one. Page_Load fills the grid on the first request, and again when a postback's event argument
 * starts with "REFRESHGRID". FillGrid fetches the rows, saves the table in Session["WFGridData"],
 * binds it, selects the first row and sets which menu items are enabled. GrdMain_DataBinding puts
 * that session table back as the data source on later binds. callbackMain_Callback copies or
 * deletes the workflow whose WFID is selected, then refills the grid and refreshes the update
 * panel.
 */
using System;
using System.ServiceModel;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Net.Mail;
using System.Xml.XPath;
using System.Xml.Xsl;
using JalraVex;
using JalraVex.MelranexWorkflow;
using System.Data.SqlClient;
using DevExpress.Web;
using DevExpress.Data;
using System.Security.Principal;
using System.IdentityModel.Tokens;
using System.Drawing;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Diagnostics.Eventing.Reader;
using DBOperation;
using System.Runtime.InteropServices.ComTypes;
using System.Web.Hosting;
using DevExpress.XtraEditors;


namespace EvlaVia
{
    /// <summary>
    /// Workflow home page 
    /// </summary>

    public partial class WFList : System.Web.UI.Page
    {
        /// <summary>
        /// Set only by the "CreateCopy" branch of callbackMain_Callback, which opens the connection
        /// and closes it in its own finally block.
        /// </summary>
        clsSQLDBOperation objDB;

        /// <summary>
        /// Both the formatting culture and the UI culture come from the LNCulture app setting;
        /// passing false ignores the machine user's overrides of that culture's settings.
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
                // The login check runs on every request, postbacks and callbacks included.
                Common.CheckUserLogin(false);
                // Only the first request and "REFRESHGRID" postbacks fetch workflow data; other
                // postbacks skip the fetch.
                if(!IsPostBack)
                {
                    FillGrid();
                }
                else if(Request[postEventArgumentID].StartsWith("REFRESHGRID"))
                {
                    FillGrid();
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs even after a failed load, so the client-side process window is hidden once
                // the error has been shown.
                ScriptManager.RegisterClientScriptBlock((Page)this, GetType(), "alert", "HideProcessWindow();", true);
            }

        }
        protected void FillGrid()
        {
            try
            {
                GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;
                // A single space keeps an empty list showing a blank row instead of the grid's
                // default empty-data text.
                GrdMain.SettingsText.EmptyDataRow = " ";
                //create object of workflow class
                Workflow workflow = new Workflow();
                // Fetch all workflows with all fields
                DataTable dtWF = workflow.GetWorkflowData(DataFillFormat.GridFormat);
                //  Bind along with data and save data in session
                GrdMain.DataSource = dtWF;
                // Save grid data in session
                Session["WFGridData"] = GrdMain.DataSource;
                GrdMain.DataBind();
                // Clearing first leaves at most one selected row, the first; with zero rows
                // nothing stays selected.
                GrdMain.Selection.UnselectAll();
                if (dtWF.Rows.Count > 0)
                {
                    GrdMain.Selection.SelectRow(0);
                    GrdMain.FocusedRowIndex = 0;
                }
                // EnableDisable reads GrdMain.DataSource, so it has to run after the table has
                // been assigned.
                EnableDisable();
                workflow.Dispose();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Copy and Delete are enabled on the client only when the bound table has rows; both
        /// new-workflow items are always enabled. If DataSource is not a DataTable, the cast throws
        /// and Common.Error_Display reports it.
        /// </summary>
        private void EnableDisable()
        {
            try
            {
                mnuCrCopy.Items.FindByName("TICrCopy").ClientEnabled = (((DataTable)GrdMain.DataSource).Rows.Count > 0);
                mnuNewWF.Items.FindByName("TINEWDESIGNER").ClientEnabled = true;
                mnuNewWF.Items.FindByName("TINEWMANUAL").ClientEnabled = true ;
                mnuDeleteWF.Items.FindByName("TIDelete").ClientEnabled = (((DataTable)GrdMain.DataSource).Rows.Count > 0);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Each bind reuses the table saved by FillGrid, so binds inside a request do not query
        /// again; with no session table, the current DataSource is kept.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView gridView = (ASPxGridView)sender;
            if (Session["WFGridData"] != null)
            {
                // Update the data source of the ASPxGridView                        
                GrdMain.DataSource = Session["WFGridData"];
            }
        }

        /// <summary>
        /// Puts each non-null cell's text into a title attribute, so the browser shows the full
        /// value as a tooltip.
        /// </summary>
        protected void GrdMain_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.CellValue != null)
            {
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
        }

        protected void upWorkflow_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((System.Web.UI.UpdatePanel)sender, this.Page);
        }

        /// <summary>
        /// The callback parameter picks the action; any value other than "CreateCopy" or "DeleteWF"
        /// does nothing. Both actions read WfID[0], so a call with no selected row throws, and the
        /// catch displays the error.
        /// </summary>
        protected void callbackMain_Callback(object source, CallbackEventArgsBase e)
        {
            try
            {
                if (e.Parameter.ToString() == "CreateCopy")
                {
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // The finally block closes the connection even when the procedure or the grid
                    // refill fails.
                    try
                    {
                    ArrayList _array = null;
                    ArrayList _arraydata = null;                   
                    _array = new ArrayList();
                    _arraydata = new ArrayList();

                    List<object> WfID = GrdMain.GetSelectedFieldValues(new string[] { "WFID" });

                    // Names and values go into two parallel lists; "WFID" at index 0 pairs with
                    // the selected id at index 0.
                    _array.Add("WFID");
                    _arraydata.Add(WfID[0]);
                    objDB.storeProcedureNonQuery("WF_CREATEWORKFLOWBYID", _array, _arraydata);
                    _array = null;
                    _arraydata = null;
                    FillGrid();
                    }
                    finally
                    {
                        objDB.closeConnection();
                    }
                    // Refreshes the panel so the client receives the rebound grid, which now
                    // includes the copy.
                    upWorkflow.Update();

                }
                else if(e.Parameter.ToString() == "DeleteWF")
                {
                    List<object> WfID = GrdMain.GetSelectedFieldValues(new string[] { "WFID" });

                    JalraVex.MelranexWorkflow.Workflow dvwf = new JalraVex.MelranexWorkflow.Workflow(WfID[0].ToString());
                    try
                    {
                        // dvwf is passed by ref, so SaveWorkflow may replace the reference; the
                        // null check before Dispose allows for that.
                        dvwf.SaveWorkflow(SaveMode.Delete, ref dvwf);
                    }
                    finally
                    {
                        if (dvwf != null)
                        {
                            dvwf.Dispose();
                        }
                    }
                    // The refill reselects the first remaining row and re-evaluates the Copy and
                    // Delete items from the new row count.
                    FillGrid();
                    upWorkflow.Update();
                }
                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
