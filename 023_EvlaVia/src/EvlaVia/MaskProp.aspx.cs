/*
 * Lets a user create or edit a regular-expression input mask held in the MASK table, with a combo
 * box for copying the expression of an existing mask. On the first request, Page_Load reads the
 * mask ID from the query string, fills the combo through FillLookupMask and loads any existing row
 * into the text boxes. Later postbacks are routed by their event argument. A save checks that the
 * name is unique, calls the ADDMASK procedure and asks the browser to close and refresh. A combo
 * change copies the chosen expression from the table kept in ViewState. The connection field and
 * MaskID are set again on every request before use.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DBOperation;
using System.Threading;
using System.Globalization;
using DevExpress.Web;

namespace EvlaVia
{
    public class MaskProp : System.Web.UI.Page
    {
        /// <summary>
        /// Opened in Page_Load on each request and used by FillLookupMask, so it must be opened
        /// before that method is called.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// Set again on every request from the "ID" request value, where "-1" marks a new mask.
        /// </summary>
        String MaskID = "-1";

        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected UpdatePanel UPMasks;
        protected ASPxLabel lblMaskName;
        protected ASPxTextBox txtMaskName;
        protected ASPxLabel lblCopyFrom;
        protected ASPxComboBox cmbCopyFrom;
        protected ASPxLabel lblRegex;
        protected ASPxTextBox txtRegEx;
        protected ASPxLabel lblSamHint;
        protected ASPxTextBox txtSamHint;
        protected ASPxButton btnCancel;
        protected ASPxButton btnOK;

        protected override void InitializeCulture()
        {
            // Both cultures come from the LNCulture app setting, and user overrides are ignored,
            // so every request formats with the same configured culture.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                #region [Check user login]
                Common.CheckUserLogin(false);
                #endregion
                // The combo is bound only here, on the first request; postbacks work from the mask
                // table that FillLookupMask saved in ViewState.
                if (!IsPostBack)
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    MaskID = Request["ID"].Trim();

                    if (MaskID != "-1")
                    {
                        FillLookupMask(MaskID);
                        DataTable dt = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE MASKID='" + MaskID.Replace("'", "''") + "'");
                        if (dt.Rows.Count > 0)
                        {
                            txtMaskName.Text = dt.Rows[0]["MASKNAME"].ToString();
                            txtRegEx.Text = dt.Rows[0]["EDITMASK"].ToString();
                            txtSamHint.Text = dt.Rows[0]["SAMPLE"].ToString();
                        }
                    }
                    else
                    {
                        FillLookupMask(MaskID);
                    }
                }
                else
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // The page's event-argument field carries the command string from the client
                    // postback, which selects the branch below.
                    string postedBackby = Request[postEventArgumentID].Trim();
                    MaskID = Request["ID"].Trim();
                    string masktype = "";
                    if (postedBackby.Contains("SAVEMASK"))
                    {
                        #region[Check mask name is unique]
                        int iMask;
                        DataTable dt;
                        if (MaskID != "-1")
                        {
                            // An edit reads the stored row to confirm that the ID still exists.
                            dt = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE MASKID='" + MaskID.Replace("'", "''") + "'");
                            if (dt.Rows.Count > 0)
                            {
                                masktype = dt.Rows[0]["MASKTYPE"].ToString();
                            }
                            else
                            {
                                // An ID with no row is then treated like a new mask, for both the
                                // duplicate check and the value sent to ADDMASK.
                                MaskID = "-1";
                            }
                        }
                        if (MaskID == "-1")
                        {
                            iMask = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(MASKNAME ) FROM MASK WHERE MASKNAME='" + txtMaskName.Text.Trim().Replace("'", "''") + "'", false).ToString());
                        }
                        else
                        {
                            // When editing, the duplicate check leaves out the mask's own row. It
                            // counts only masks of type RegEx, the type the save stores. A new mask is checked
                            // against every mask name of any type.
                            iMask = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(MASKNAME ) FROM MASK WHERE MASKNAME='" + txtMaskName.Text.Trim().Replace("'", "''") + "' AND MASKID<>'" + MaskID.Replace("'", "''") + "' AND MASKTYPE='RegEx'", false).ToString());
                        }


                        string error_msg;
                        if (iMask > 0)
                        {
                            error_msg = "Duplicate mask name is not allowed.";
                            ScriptManager.RegisterClientScriptBlock(this.btnOK, this.GetType(), "", "window.disp_Error_msg('" + error_msg + "')", true);
                            // Leaves before ADDMASK is reached, so a duplicate name writes
                            // nothing.
                            return;
                        }
                        #endregion

                        #region Mask
                        // Each column appends one entry at the same index to the name, value,
                        // type, size and direction lists, and these parallel lists describe the
                        // procedure's parameters.
                        ArrayList colNames = new ArrayList();
                        ArrayList values = new ArrayList();
                        ArrayList InParamType = new ArrayList();
                        ArrayList InParamSize = new ArrayList();
                        ArrayList InParamDirection = new ArrayList();
                        ArrayList OutParamType = new ArrayList();

                        colNames.Add("MASKID");
                        // Holds "-1" for a new mask or the existing ID for an edit, so one
                        // procedure handles both cases.
                        values.Add(MaskID);
                        InParamType.Add(SqlDbType.Char); InParamSize.Add(10); InParamDirection.Add(1);

                        colNames.Add("MASKNAME");
                        values.Add(txtMaskName.Text.Trim());
                        // The NVarChar sizes are the trimmed text lengths, so a name of "Phone" is
                        // sent with size 5.
                        InParamType.Add(SqlDbType.NVarChar); InParamSize.Add(txtMaskName.Text.Trim().Length); InParamDirection.Add(1);

                        colNames.Add("EDITMASK");
                        values.Add(txtRegEx.Text.Trim());
                        InParamType.Add(SqlDbType.NVarChar); InParamSize.Add(txtRegEx.Text.Trim().Length); InParamDirection.Add(1);

                        colNames.Add("MASKTYPE");
                        // Always "RegEx", the same type FillLookupMask filters on, so a saved mask
                        // appears in the copy-from list on later loads.
                        values.Add("RegEx");
                        InParamType.Add(SqlDbType.VarChar); InParamSize.Add(10); InParamDirection.Add(1);

                        colNames.Add("CUSTOM");
                        // Every mask saved from this page is flagged custom.
                        values.Add(true);
                        InParamType.Add(SqlDbType.Bit); InParamSize.Add(1); InParamDirection.Add(1);

                        colNames.Add("SAMPLE");
                        values.Add(txtSamHint.Text.Trim());
                        InParamType.Add(SqlDbType.NVarChar); InParamSize.Add(txtSamHint.Text.Trim().Length); InParamDirection.Add(1);

                        objDB.storeProcedureNonQuery("ADDMASK", colNames, values,
                                    InParamDirection, ref OutParamType,
                                    InParamType, InParamSize);

                        colNames.Clear();
                        values.Clear();
                        InParamType.Clear();
                        InParamSize.Clear();
                        InParamDirection.Clear();
                        #endregion
                        // The name and ID are JavaScript-string encoded before being placed in the
                        // script; a new mask sends "-1" as its ID.
                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "window.Win_Close_Refresh('" + HttpUtility.JavaScriptStringEncode(txtMaskName.Text) + "','" + HttpUtility.JavaScriptStringEncode(MaskID) + "')", true);
                    }
                    else if (postedBackby.Contains("CMBCOPYFROM_SELINDEXCHANGED"))
                    {
                        string strID = cmbCopyFrom.SelectedItem.Value.ToString();
                        // Searches the ViewState copy instead of the database, with quotes doubled
                        // for the DataTable filter syntax. Choosing the blank "-99" row finds a
                        // row whose EDITMASK is empty and so clears the expression box.
                        DataRow[] foundRows = ((DataTable)ViewState["dtMask"]).Select("MASKID='" + strID.Replace("'", "''") + "'");
                        if (foundRows.Count() > 0)
                        {
                            txtRegEx.Text = foundRows[0]["EDITMASK"].ToString();
                            // Refreshes only the update panel, so the new expression appears
                            // without a full page reload.
                            UPMasks.Update();
                        }

                    }
                }

            }
            catch (Exception ex)
            {
                // Any failure in loading, saving or copying is passed to the shared error display
                // instead of reaching the user as an unhandled error.
                Common.Error_Display(ex);
            }
        }
        private void FillLookupMask(string id)
        {
            // Only RegEx-type masks, sorted by name, can be copied from.
            DataTable dtMask = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK FROM MASK WHERE  MASKTYPE='RegEx' ORDER BY MASKNAME");
            // ViewState holds this same table object, so the blank row inserted below is also in
            // the table that later copy lookups search.
            ViewState["dtMask"] = dtMask;
            DataRow dr = dtMask.NewRow();
            dr["MASKID"] = "-99";
            dr["MASKNAME"] = "";
            dr["EDITMASK"] = "";
            // Puts a blank entry with ID "-99" at the top, so the first choice in the combo is
            // empty.
            dtMask.Rows.InsertAt(dr, 0);

            cmbCopyFrom.DataSource = dtMask;
            cmbCopyFrom.ValueField = "MASKID";
            cmbCopyFrom.TextField = "MASKNAME";
            cmbCopyFrom.DataBind();
            if (id != "-1")
            {
                // When editing, the combo starts on the blank entry. A new mask leaves the combo
                // value unset.
                cmbCopyFrom.Value = "-99";
            }
        }
    }
}
