/*
 * Serves a mask-picker page. A combo box chooses one of four groups of rows from the MASK table, a
 * list box shows the masks in that group, and a text box shows the EDITMASK of the chosen mask.
 * fillmasklookup uses the shared objDB field, which Page_Load opens at the start of each request
 * and closes in its finally block. The loaded DataTable is cached in ViewState under "dslstMask",
 * and postbacks read it back instead of querying again, so every branch that rebinds the list
 * stores the table again.
 */
using System;
using System.Data;
using System.Linq;
using DBOperation;
using DevExpress.Web;

using System.Web.UI;

namespace EvlaVia
{
    public partial class AddMask : System.Web.UI.Page
    {
        /// <summary>
        /// Connection wrapper shared by Page_Load and fillmasklookup; a new one is created on every
        /// request, so it keeps no state between postbacks.
        /// </summary>
        clsSQLDBOperation objDB;
        
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                if (!IsPostBack)
                {//FIRST TIME
                    // On the first request the list is filled for the combo's current group, and
                    // "-1" means no mask is preselected.
                    fillmasklookup("-1");
                }
                else
                {

                    // Postbacks carry the mask ID in the ID request field and an action name in
                    // the event argument; if either is missing, Trim throws and the catch below
                    // reports it.
                    string strCurID = Request["ID"].Trim();
                    String strPostBackType = Request[postEventArgumentID].Trim();
                    // Actions are matched with Contains, so extra text around the action name
                    // still matches; both fill actions rebuild the list and select strCurID.
                    if (strPostBackType.Contains("FILLMASKLOOKUP"))
                    {
                        fillmasklookup(strCurID);

                    }
                    else if (strPostBackType.Contains("CMBMASK_SELECTEDINDEXCHANGED"))
                    {

                        fillmasklookup(strCurID);

                    }
                    else if (strPostBackType.Contains("LSTMASK_SELECTEDINDEXCHANGED"))
                    {

                        // DataSource is not kept across postbacks, so the table cached by
                        // fillmasklookup is reattached to find the selected row without a new
                        // query.
                        this.lstMask.DataSource = (DataTable)ViewState["dslstMask"];

                        String strMaskIDx = lstMask.SelectedItem.Value.ToString();
                        // Filters the cached rows; for example, selecting value 12 runs
                        // Select("MASKID='12'") and shows that row's EDITMASK.
                        DataRow[] Rows = ((DataTable)lstMask.DataSource).Select("MASKID='" + strMaskIDx + "'");
                        if (Rows.Count() > 0)
                        {

                            txtMaskVal.Text = Rows[0]["EDITMASK"].ToString();


                        }

                        // Asks the UpdatePanel to re-render so the changed controls are sent back
                        // to the browser.
                        UPProperties.Update();

                    }
                    else if (strPostBackType.Contains("BTNDELMASK_CLICK"))
                    {
                        // With nothing selected there is nothing to delete; the finally block
                        // still closes the connection.
                        if (lstMask.SelectedItem == null)
                        {
                            return;
                        }


                        string strMaskIDx = lstMask.SelectedItem.Value.ToString();
                        // Single quotes are doubled for the SQL literal, so an ID such as a'b
                        // becomes a''b.
                        string strMaskIDSql = strMaskIDx.Replace("'", "''");

                        // References in PROPERTIES are cleared before the MASK row is removed, so
                        // no property is left pointing at a mask that no longer exists.
                        objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET MASKID=NULL WHERE MASKID='" + strMaskIDSql + "'", null, null, null, null);

                        objDB.cmdExecuteNonQuery("DELETE FROM MASK WHERE MASKID='" + strMaskIDSql + "'", null, null, null, null);

                        // The list is updated from the cached table instead of a new query.
                        DataTable TheTable = (DataTable)ViewState["dslstMask"];
                       
                        DataRow[] Rows = TheTable.Select("MASKID='" + strMaskIDx + "'");
                        if (Rows.Count() > 0)
                        {
                            Rows[0].Delete();
                        }
                      
                        // Delete only marks the row; AcceptChanges removes it, so neither the
                        // rebound list nor the table saved back to ViewState contains it.
                        TheTable.AcceptChanges();
                        this.lstMask.DataSource = TheTable;
                        this.lstMask.DataBind();
                        ViewState["dslstMask"] = TheTable;
                        UPProperties.Update();
                    }

                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }

        }
        /// <summary>
        /// Index 0, 1 and 2 load the built-in (CUSTOM = 0) DateTime, Numeric and RegEx masks with
        /// the edit buttons hidden. Index 3 loads custom (CUSTOM = 1) masks of any type with the
        /// buttons shown, and any other index changes nothing. MaskID "-1" leaves the list
        /// selection alone and shows the first item's EDITMASK; any other value is selected in the
        /// list and its EDITMASK is shown.
        /// </summary>
        private void fillmasklookup(String MaskID)
        {
            if (cmbMask.SelectedIndex == 0)
            {

                btnEditMask.Visible = false;
                btnAddMask.Visible = false;
                btnDelMask.Visible = false;
                lstMask.TextField = "MASKNAME";
                lstMask.ValueField = "MASKID";
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='DateTime'  ORDER BY MASKNAME");
                lstMask.DataBind();

                // Caches the table so later postbacks can rebind and search it without a query.
                ViewState["dslstMask"] = lstMask.DataSource;

                if (MaskID != "-1")
                {
                    lstMask.Value = MaskID;
                }
                else
                {
                    if (lstMask.Items.Count > 0)
                    {

                        // Only the local ID changes here, so the first mask's text is shown but
                        // that item is not set as selected.
                        MaskID = lstMask.Items[0].Value.ToString();
                    }
                }



                // An empty list leaves txtMaskVal with whatever text it already had.
                if (lstMask.Items.Count > 0)
                {


                    DataRow[] Rows = ((DataTable)lstMask.DataSource).Select("MASKID='" + MaskID + "'");
                    if (Rows.Count() > 0)
                    {

                        txtMaskVal.Text = Rows[0]["EDITMASK"].ToString();


                    }
                }
            }
            else if (cmbMask.SelectedIndex == 1)
            {

                btnEditMask.Visible = false;
                btnAddMask.Visible = false;
                btnDelMask.Visible = false;
                lstMask.TextField = "MASKNAME";
                lstMask.ValueField = "MASKID";
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='Numeric'  ORDER BY MASKNAME");
                lstMask.DataBind();

                ViewState["dslstMask"] = lstMask.DataSource;

                if (MaskID != "-1")
                {
                    lstMask.Value = MaskID;
                }
                else
                {
                    if (lstMask.Items.Count > 0)
                    {

                        MaskID = lstMask.Items[0].Value.ToString();


                    }
                }
                //TO REFRESH FILL BELOW DATA

                if (lstMask.Items.Count > 0)
                {


                    DataRow[] Rows = ((DataTable)lstMask.DataSource).Select("MASKID='" + MaskID + "'");
                    if (Rows.Count() > 0)
                    {

                        txtMaskVal.Text = Rows[0]["EDITMASK"].ToString();


                    }
                }
            }
            else if (cmbMask.SelectedIndex == 2)
            {

                btnEditMask.Visible = false;
                btnAddMask.Visible = false;
                btnDelMask.Visible = false;
                lstMask.TextField = "MASKNAME";
                lstMask.ValueField = "MASKID";
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK,MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='RegEx'  ORDER BY MASKNAME");
                lstMask.DataBind();

                ViewState["dslstMask"] = lstMask.DataSource;
                
                if (MaskID != "-1")
                {
                    
                        lstMask.Value = MaskID;
                    
                }
                else
                {
                    if (lstMask.Items.Count > 0)
                    {

                        MaskID = lstMask.Items[0].Value.ToString();


                    }
                }
                //TO REFRESH FILL BELOW DATA

                if (lstMask.Items.Count > 0)
                {


                    DataRow[] Rows = ((DataTable)lstMask.DataSource).Select("MASKID='" + MaskID + "'");
                    if (Rows.Count() > 0)
                    {

                        txtMaskVal.Text = Rows[0]["EDITMASK"].ToString();


                    }
                }
            }
            else if (cmbMask.SelectedIndex == 3)
            {
                // Only custom masks can be added, edited or deleted, so the buttons appear for
                // this group alone.
                btnAddMask.Visible = true;
                btnDelMask.Visible = true;
                btnEditMask.Visible = true;
                lstMask.TextField = "MASKNAME";
                lstMask.ValueField = "MASKID";
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =1  ORDER BY MASKNAME");
                lstMask.DataBind();

                ViewState["dslstMask"] = lstMask.DataSource;

                if (MaskID != "-1")
                {
                    lstMask.Value = MaskID;
                }
                else
                {
                    if (lstMask.Items.Count > 0)
                    {

                        MaskID = lstMask.Items[0].Value.ToString();


                    }
                }
                //TO REFRESH FILL BELOW DATA

                if (lstMask.Items.Count > 0)
                {


                    DataRow[] Rows = ((DataTable)lstMask.DataSource).Select("MASKID='" + MaskID + "'");
                    if (Rows.Count() > 0)
                    {

                        txtMaskVal.Text = Rows[0]["EDITMASK"].ToString();


                    }
                }

            }

        }
        protected void cmbMask_SelectedIndexChanged(object sender, EventArgs e)
        {


            // A newly chosen group starts with no preselected mask, so the first mask's EDITMASK
            // is shown.
            fillmasklookup("-1");                     
        }
    }
}
