/*
 * Shows every comment recorded against one workflow instance in a read-only grid. The culture is
 * set from the LNCulture app setting before anything renders. On first load the instance ID from
 * the WFINSID request value drives a stored-procedure query, and its rows are adjusted and bound
 * to gvComments. Two grid events then style the output, colouring data rows alternately and
 * setting action dates in italics.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DBOperation;
using System.Data;
using System.Data.SqlTypes;
using System.Collections;
using JalraVex;
using JalraVex.MelranexWorkflow;
using System.Threading;
using System.Configuration;

namespace EvlaVia
{
    public partial class WFAllComents : System.Web.UI.Page
    {
        #region events
        protected override void InitializeCulture()
        {
            // Passing false ignores the user's own regional overrides, so dates and numbers format
            // exactly as the configured culture defines them.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // A missing WFINSID makes Trim throw, and a non-numeric one makes Convert
                    // throw; either way the catch below reports the error.
                    int WFInstanceID = Convert.ToInt32(Request["WFINSID"].Trim());
                    // Filled only on the first request, because postbacks keep the grid's bound
                    // state.
                    FillComments(WFInstanceID);
                }
            }
            catch (Exception Err)
            {
                Common.Error_Display(Err);
            }
        }

        private void FillComments(int WFInstanceID)
        {
            // Declared outside the try so the finally block can close the connection even when
            // opening or querying fails.
            clsSQLDBOperation objdb = null;
            try
            {
                gvComments.ControlStyle.BackColor = System.Drawing.Color.White;
                objdb = new clsSQLDBOperation(Common.GetConnStr());
                objdb.OpenConnection();
                DataTable dt = new DataTable();
                ArrayList paramList = new ArrayList();
                ArrayList valueList = new ArrayList();
                paramList.Add("INSTANCEID");
                valueList.Add(WFInstanceID);
                objdb.storeProcedureDataTable("WF_GETWORKINSTANCEALLCOMMENTS", ref dt, paramList, valueList, null);
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    // Collapses ICON to exactly two values: 0 becomes -1 and anything else becomes
                    // -2.
                    if (Convert.ToInt16(dt.Rows[i]["ICON"]) == 0)
                    { dt.Rows[i]["ICON"] = -1; } else { dt.Rows[i]["ICON"] = -2; }
                }
                // Marks the rewritten rows unchanged before binding, so the table carries no
                // pending edits.
                dt.AcceptChanges();
                gvComments.DataSource = dt;
                gvComments.DataBind();
            }
            catch (Exception Err) { Common.Error_Display(Err); }
            finally { if (objdb != null) objdb.closeConnection(); }
        } 
        #endregion

        protected void gvComments_HtmlRowPrepared(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == GridViewRowType.Data)
            {
                // Even visible indexes (0, 2, …) get light gray and odd ones get the opaque RGB
                // 191,219,240 colour.
                if ((e.VisibleIndex %2)==0 )
                {
                    e.Row.BackColor = System.Drawing.Color.LightGray;
                }
                else
                {
                    e.Row.BackColor = System.Drawing.Color.FromArgb(255, 191, 219, 240);
                }
            }
        }

        protected void gvComments_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.DataColumn.FieldName == "ACTIONDATE")
            {
                e.Cell.Font.Italic = true;
            }
        }
    }
}
