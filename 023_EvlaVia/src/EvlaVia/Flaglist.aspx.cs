/*
 * Lists the flag icons in a grid and lets the user pick one for editing, delete one or reload the
 * list. On the first request BindGrid loads the icons through clsGetIcon and keeps the table in
 * ViewState. Later postbacks branch on the posted event argument: "EDIT" stores the focused row's
 * FLAGID in Session, "Delete" deletes that flag and removes its row from the ViewState table, and
 * "Refresh" loads the list again. Page_Load's finally block runs HideProcessWindow on the client
 * after every request.
 */
using System;
using System.Web;
using System.Data;
using DevExpress.Web;
using System.Web.UI;
using System.Configuration;
using JalraVex;
using System.Web.UI.WebControls;
using System.Globalization;
using System.Threading;

namespace EvlaVia
{
    public partial class Flaglist : System.Web.UI.Page
    {
        DBOperation.clsSQLDBOperation objDB;
        DataTable dtFlag = null;
        DataTable dtRemFlagIcon = null;

        protected override void InitializeCulture()
        {
            // Passing false as useUserOverride takes the culture's stock formats from the
            // LNCulture setting and ignores the server account's own regional overrides.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                gdFlag.ControlStyle.BackColor = System.Drawing.Color.White;


                if (!Page.IsPostBack)
                {
                    BindGrid();
                }
                else
                {
                    if (Request[postEventArgumentID] == "EDIT")
                    {
                        // Only the id is stored here and the grid is not rebound, so the focused
                        // row stays as the user left it.
                        Session["FLAGID"] = Convert.ToString(gdFlag.GetRowValues(gdFlag.FocusedRowIndex, new string[] { "FLAGID" }));
                    }
                    else if (Request[postEventArgumentID] == "Delete")
                    {
                        // With no visible rows there is no focused row to read, so the delete is
                        // skipped.
                        if (gdFlag.VisibleRowCount > 0)
                        {
                            DataRow[] dr = default(DataRow[]);
                            JalraVex.Flag objFlag = new JalraVex.Flag();
                            short retVal = 0;
                            string Flagid = "";

                            Flagid = Convert.ToString(gdFlag.GetRowValues(gdFlag.FocusedRowIndex, new string[] { "FLAGID" }));
                            objFlag.FlagID = Convert.ToInt32(gdFlag.GetRowValues(gdFlag.FocusedRowIndex, new string[] { "FLAGID" }));
                            // retVal comes back by reference but is not checked, so the grid row
                            // is removed whatever SaveFlag reports.
                            objFlag.SaveFlag(SaveMode.Delete, ref retVal);
                            objFlag.Dispose();

                            // The row is taken out of the cached table rather than reloading from
                            // the database, which saves a query per delete.
                            dtFlag = (System.Data.DataTable)this.ViewState["dtFlag"];
                            // The filter compares FLAGID with a quoted string, e.g. id 7 gives
                            // "[FLAGID] = '7'"; only the first match is removed below.
                            dr = dtFlag.Select("[" + dtFlag.Columns["FLAGID"].ToString() + "] = '" + Flagid + "'");

                            if (dr.Length > 0)
                            {
                                dtFlag.Rows.Remove(dr[0]);
                            }
                            dtFlag.AcceptChanges();
                            gdFlag.DataSource = dtFlag;
                            gdFlag.DataBind();
                            // Focus goes back to the first row, since the deleted row's index may
                            // now be past the end.
                            gdFlag.FocusedRowIndex = 0;
                        }
                    }
                    else if (Request[postEventArgumentID] == "Refresh")
                    {
                        BindGrid();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // In finally, so the client's process window is hidden even when the request ends
                // in an error.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        public void BindGrid()
        {
            try
            {
                dtFlag = new DataTable();
                clsGetIcon objIcon = new clsGetIcon();

                dtFlag = objIcon.getFlagIcon();

                // This ViewState copy is the table that the Delete branch later reads and edits.
                this.ViewState["dtFlag"] = dtFlag;
                gdFlag.DataSource = dtFlag;
                gdFlag.DataBind();

            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
    }
}
