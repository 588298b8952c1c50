/*
 * Loads the data for a retention rule form: record series, hold types and custom fields. It also
 * moves custom-field values between a GridView and a DataTable. All methods share the single objDB
 * connection field and close it in finally, so one instance should not run two of them at once.
 * CreateCustomFieldsGridRow fills one grid row's editor from a custom-field row, and
 * GetCustomFieldsGridValues later reads the editors back into the same table by row position.
 * Errors are shown through Common.Error_Display, and the method then returns whatever it had built
 * so far.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;

namespace EvlaVia
{
    public class ClsRetention
    {
        private DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
        /// <summary>
        /// Culture used for every ToUpper comparison of data type names in this class, so the
        /// matches do not depend on the server culture.
        /// </summary>
        public System.Globalization.CultureInfo cl = new System.Globalization.CultureInfo("en-US", true);

        /// <summary>
        /// Calls RTNGETRECORDSERIES with SERIESID 0. If it fails, an empty table is returned.
        /// </summary>
        public DataTable GetFillRecordSeries()
        {
            DataTable dt = new DataTable();
            ArrayList ALValue = new ArrayList();
            ArrayList ALNew = new ArrayList();

            try
            {
                ALNew.Add("SERIESID");
                ALValue.Add(0);

                objDB.OpenConnection();
                dt = objDB.storeProcedureDataTable("RTNGETRECORDSERIES", ALNew, ALValue, null);

                ALNew.Clear();
                ALValue.Clear();
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
            finally
            {
                objDB.closeConnection();
            }

            return dt;
        }

        public DataTable FillHoldType()
        {
            DataTable dt = new DataTable();
            ArrayList ALValue = new ArrayList();
            ArrayList ALNew = new ArrayList();

            try
            {
                objDB.OpenConnection();
                dt = objDB.storeProcedureDataTable("RTNGETHOLDTYPE", ALNew, ALValue, null);
                // Appends one all-null row after the hold types returned by the procedure.
                dt.Rows.Add(dt.NewRow());
                dt.AcceptChanges();

                ALNew.Clear();
                ALValue.Clear();
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
            finally
            {
                objDB.closeConnection();
            }

            return dt;
        }

        /// <summary>
        /// Returns the first two tables from GETALL. On failure the array elements that were not
        /// yet assigned stay null.
        /// </summary>
        public DataTable[] CustomFields(string strFlFldrId)
        {
            ArrayList ALValues = null;
            ArrayList ALNew = null;
            DataTable[] arrdt = new DataTable[2];
            DataSet ds = new DataSet();

            try
            {
                ALNew = new ArrayList();
                ALValues = new ArrayList();

                // Both branches send INTID 16, so an empty path changes only the FID value.
                if (strFlFldrId.Trim() != "")
                {
                    ALNew.Add("INTID");
                    ALValues.Add(16);
                }
                else
                {
                    ALNew.Add("INTID");
                    ALValues.Add(16);
                }
                ALNew.Add("FID");
                // Only the last path segment is sent, for example "C:\docs\a.pdf" gives "a.pdf".
                ALValues.Add(System.IO.Path.GetFileName(strFlFldrId));
                ALNew.Add("UID");
                ALValues.Add(clsAppSetting.ApplicationSetting.UserID);

                ds = objDB.storeProcedureDataset("GETALL", ALNew, ALValues, null, null, null, null);

                ALNew.Clear();
                ALValues.Clear();

                arrdt[0] = ds.Tables[0];
                arrdt[1] = ds.Tables[1];
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
            finally
            {
                objDB.closeConnection();
            }

            return arrdt;
        }

        /// <summary>
        /// Shows the editor that matches the row's CFDATATYPE in cell 1 and preloads it with the
        /// stored CUSTFIELDVALUE. The supported types are TEXT, NUMERIC, DATE and STATIC. For any
        /// other type, no editor is made visible.
        /// </summary>
        public void CreateCustomFieldsGridRow(GridViewRow GrdRow, string CFID, DataTable CustomFieldsValues)
        {
            try
            {
                if (((DataRowView)GrdRow.DataItem)["CFDATATYPE"].ToString().ToUpper(cl) == "TEXT")
                {
                    ASPxComboBox cmbCFDyncValue = ((ASPxComboBox)GrdRow.Cells[1].FindControl("CmbCFDyncValue"));
                    cmbCFDyncValue.TextField = "CUSTFIELDVALUE";
                    cmbCFDyncValue.ValueField = "CFID";

                    // Only the values belonging to this custom field, matched on CUSTFIELDID, are
                    // offered in the list.
                    var rows = CustomFieldsValues.AsEnumerable().Where(myrow => myrow.Field<string>("CUSTFIELDID") == CFID);
                    try
                    {
                        // CopyToDataTable throws on an empty sequence. That is caught below, which
                        // leaves the combo unbound.
                        var boundTable = rows.CopyToDataTable();
                        cmbCFDyncValue.DataSource = boundTable;
                        cmbCFDyncValue.DataBind();
                    }
                    catch (Exception EX)
                    {
                    }
                    cmbCFDyncValue.DropDownStyle = DropDownStyle.DropDownList;
                    cmbCFDyncValue.ValueType = typeof(string);
                    if (((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim() != "")
                        cmbCFDyncValue.Value = ((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim();
                    cmbCFDyncValue.Visible = true;
                }

                if (((DataRowView)GrdRow.DataItem)["CFDATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                {
                    ASPxSpinEdit spnCFValue = ((ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnCFValue"));
                    if (((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim() != "")
                        spnCFValue.Value = ((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim();
                    spnCFValue.Visible = true;
                }

                if (((DataRowView)GrdRow.DataItem)["CFDATATYPE"].ToString().ToUpper(cl) == "DATE")
                {
                    ASPxDateEdit DtCFValue = ((ASPxDateEdit)GrdRow.Cells[1].FindControl("DtCFValue"));
                    if (((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim() != "")
                        DtCFValue.Text = ((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim();
                    DtCFValue.Visible = true;
                }

                if (((DataRowView)GrdRow.DataItem)["CFDATATYPE"].ToString().ToUpper(cl) == "STATIC")
                {
                    ASPxComboBox CmbCFStaticValue = ((ASPxComboBox)GrdRow.Cells[1].FindControl("CmbCFStaticValue"));
                    CmbCFStaticValue.TextField = "CUSTFIELDVALUE";
                    CmbCFStaticValue.ValueField = "CFID";
                    var staticRows = (from myRow in CustomFieldsValues.AsEnumerable() where myRow.Field<string>("CUSTFIELDID") == CFID select myRow).ToList();
                    // An empty match binds a schema-only clone, so no exception is raised here.
                    var boundTable = staticRows.Count > 0 ? staticRows.CopyToDataTable() : CustomFieldsValues.Clone();
                    CmbCFStaticValue.DataSource = boundTable;
                    CmbCFStaticValue.DataBind();
                    if (((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim() != "")
                        CmbCFStaticValue.Value = ((DataRowView)GrdRow.DataItem)["CUSTFIELDVALUE"].ToString().Trim();
                    CmbCFStaticValue.Visible = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Writes each editor's value back into CustomFields and returns that same table. Grid row
        /// i is paired with table row i, so the grid must have been bound to this table in the same
        /// order.
        /// </summary>
        public DataTable GetCustomFieldsGridValues(GridView GrdCustomFields, DataTable CustomFields)
        {
            int i = 0;

            foreach (GridViewRow row in GrdCustomFields.Rows)
            {
                if (row.RowType == DataControlRowType.DataRow)
                {
                    DataRow drCF = CustomFields.Rows[i];

                    if (drCF["CFDATATYPE"].ToString().ToUpper(cl) == "TEXT")
                    {
                        ASPxComboBox cmbCFDyncValue = ((ASPxComboBox)row.Cells[1].FindControl("CmbCFDyncValue"));
                        drCF["CUSTFIELDVALUE"] = cmbCFDyncValue.Text.Trim();
                    }

                    else if (drCF["CFDATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                    {
                        ASPxSpinEdit spnCFValue = ((ASPxSpinEdit)row.Cells[1].FindControl("spnCFValue"));
                        // The spin editor's Value object is stored as it is and can be null when
                        // nothing was entered.
                        drCF["CUSTFIELDVALUE"] = spnCFValue.Value;
                    }

                    else if (drCF["CFDATATYPE"].ToString().ToUpper(cl) == "DATE")
                    {
                        ASPxDateEdit DtCFValue = ((ASPxDateEdit)row.Cells[1].FindControl("DtCFValue"));
                        drCF["CUSTFIELDVALUE"] = DtCFValue.Text.Trim();
                    }

                    else if (drCF["CFDATATYPE"].ToString().ToUpper(cl) == "STATIC")
                    {
                        ASPxComboBox CmbCFStaticValue = ((ASPxComboBox)row.Cells[1].FindControl("CmbCFStaticValue"));
                        // The combo's display text is stored, not its CFID value.
                        drCF["CUSTFIELDVALUE"] = CmbCFStaticValue.Text;
                    }
                }
                i += 1;
            }

            return CustomFields;
        }
    }
}
