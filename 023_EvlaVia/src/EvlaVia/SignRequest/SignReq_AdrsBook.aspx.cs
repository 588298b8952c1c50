/*
 * Lists the current user's saved e-mail entries in a DevExpress grid and handles deleting them.
 * FillGrid loads rows through the ADDEDIT_EMAILCOLLECTION stored procedure, caches the DataSet in
 * ViewState under DSEMAILCOL and then sets the grid's columns. A delete arrives as a postback
 * whose event argument is DEL_EMAIL followed by a row id, and the grid is refilled afterwards.
 * Grid callbacks and data binding read the cached DataSet, so FillGrid must have run on an earlier
 * request of the same page.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Collections;
using System.Data.SqlClient;
using DevExpress.Web;
using DevExpress.Web.Data;

namespace EvlaVia.SignRequest
{
    public class SignReq_AdrsBook : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ASPxGridView gdEmailList;
        protected ASPxButton btnCancel;
        protected ASPxButton btnOK;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    FillGrid();
                }
                else
                {
                    // A delete postback carries DEL_EMAIL and then the row id, so "DEL_EMAIL 42"
                    // becomes 42 once the prefix is removed and the rest is trimmed. A non-numeric
                    // remainder makes Convert.ToInt32 throw into the catch below.
                    if (Request[postEventArgumentID].StartsWith("DEL_EMAIL"))
                    {
                        int id1 = Convert.ToInt32(Request[postEventArgumentID].Replace("DEL_EMAIL", "").Trim());
                        JalraVex.EMAILCOLLECTION objEMAILCOLLECTION = new JalraVex.EMAILCOLLECTION();
                        // Only the id and the current user id carry data for the delete; the other
                        // fields are set to empty strings and false.
                        objEMAILCOLLECTION.ID = id1;
                        objEMAILCOLLECTION.USERID = clsAppSetting.ApplicationSetting.UserID;
                        objEMAILCOLLECTION.EMAILID = "";
                        objEMAILCOLLECTION.ENAME = "";
                        objEMAILCOLLECTION.VISIBILITY = false;
                        objEMAILCOLLECTION.COMPNAME = "";
                        objEMAILCOLLECTION.DELETEEMAILFROMCOLLECTION();
                        FillGrid();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
        }
        protected void gdEmailList_CustomCallback(object sender, DevExpress.Web.ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                // Only parameters starting with REFRESH are acted on, and any other parameter
                // leaves the grid as it was.
                if (e.Parameters.StartsWith("REFRESH"))
                {
                    FillGrid();
                    DataSet ds = (DataSet)ViewState["DSEMAILCOL"];
                    gdEmailList.DataSource = ds.Tables[0];
                    gdEmailList.DataBind();
                }
            }
            catch (Exception ex)
            { Common.WriteLog(ex.ToString()); Common.Error_Display(ex); }
        }
        protected void gdEmailList_DataBinding(object sender, EventArgs e)
        {
            // This reads the DataSet that FillGrid cached, so FillGrid must have stored DSEMAILCOL
            // earlier, otherwise the cast yields null and Tables throws.
            DataSet ds = (DataSet)ViewState["DSEMAILCOL"];
            gdEmailList.DataSource = ds.Tables[0];
        }
        private DataSet GETEMAILCOLLECTION(string USERID, string EMAILID, string ENAME, string COMPNAME)
        {
            DBOperation.clsSQLDBOperation objRMSSQLDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {

                objRMSSQLDB.OpenConnection();

                // The two lists are parallel: the value at each index belongs to the field at the
                // same index, so every field add needs exactly one value add.
                ArrayList arlfields = new ArrayList();
                ArrayList arlvalues = new ArrayList();

                arlfields.Add("INTID");
                arlvalues.Add("3");
                arlfields.Add("ID");
                arlvalues.Add(DBNull.Value);
                arlfields.Add("USERID");
                arlvalues.Add(USERID);
                arlfields.Add("EMAILID");
                arlvalues.Add(EMAILID);
                arlfields.Add("ENAME");
                // A blank name falls back to the e-mail id. FillGrid passes both as empty, so
                // ENAME is sent as an empty string there.
                if (ENAME == "")
                {
                    arlvalues.Add(EMAILID);
                }
                else
                {
                    arlvalues.Add(ENAME);
                }
                arlfields.Add("COMPNAME");
                // An empty company name is sent as SQL NULL rather than as an empty string.
                if (COMPNAME == "")
                {
                    arlvalues.Add(DBNull.Value);
                }
                else
                {
                    arlvalues.Add(COMPNAME);
                }
                arlfields.Add("VISIBILITY");
                arlvalues.Add(false);

                DataSet ds = objRMSSQLDB.storeProcedureDataset("ADDEDIT_EMAILCOLLECTION", arlfields, arlvalues, null
                                                   , null, null, null);
                return ds;
            }
            catch (Exception ex)
            {
                // On failure the error is shown and null is returned, and FillGrid then throws on
                // ds.Tables into its caller's catch.
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                objRMSSQLDB.closeConnection();
                objRMSSQLDB.Dispose();
            }
        }
        private void FillGrid()
        {
            DataSet ds = GETEMAILCOLLECTION(clsAppSetting.ApplicationSetting.UserID, "", "", "");
            ViewState["DSEMAILCOL"] = ds;
            gdEmailList.DataSource = ds.Tables[0];
            gdEmailList.DataBind();

            // Columns are addressed by the result's column names, so the procedure's result must
            // contain ID, USERID, EMAILID, ENAME, COMPNAME and VISIBILITY.
            gdEmailList.Columns["ID"].Visible = false;
            gdEmailList.Columns["USERID"].Visible = false;
            gdEmailList.Columns["EMAILID"].Caption = Resources.Resource.col_Email;
            gdEmailList.Columns["ENAME"].Caption = Resources.Resource.RVname;
            gdEmailList.Columns["COMPNAME"].Caption = Resources.Resource.col_Company;
            // VISIBILITY gets the strprivate caption and the narrowest width, 20 against 40 for
            // the others, and is moved to visible index 3 below.
            gdEmailList.Columns["VISIBILITY"].Caption = Resources.Resource.strprivate;
            gdEmailList.Columns["VISIBILITY"].Width = 20;
            gdEmailList.Columns["ENAME"].Width = 40;
            gdEmailList.Columns["EMAILID"].Width = 40;
            gdEmailList.Columns["COMPNAME"].Width = 40;
            gdEmailList.Columns["VISIBILITY"].VisibleIndex = 3;
        }
    }
}
