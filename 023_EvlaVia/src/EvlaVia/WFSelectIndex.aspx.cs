/*
 * Shows every property from PROPERTIES in a DevExpress grid, where the user ticks rows and enters
 * a value for each one, then hands the choices back to client script. On first load FillGrid marks
 * the rows whose IDs arrive in PROPID, using the matching ♠-separated PROPVAL values, and caches
 * the table in Session under a key that includes UNIKEY; GrdMain_DataBinding rebinds from that
 * cache on later requests. GrdMain_HtmlRowCreated gives each row's template editors IDs ending in
 * the row's visible index and shows the one that fits the row's DATATYPE. The Save callback finds
 * those editors by the same suffixes and builds comma-joined IDs, ♠-joined values and a readable
 * summary.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlTypes;
using System.Configuration;
using System.Windows.Forms;
using GalbeRio;
using System.Data;
using DBOperation;
using System.Threading;
using System.Globalization;
using DevExpress.Web;
using System.Web.Configuration;
using System.Windows;

namespace EvlaVia
{
    public partial class WFSelectIndex : System.Web.UI.Page
    {
        /// <summary>
        /// Set from UNIKEY on every request, postbacks and callbacks included.
        /// </summary>
        protected string uniqueKey;
        /// <summary>
        /// Shared by FillGrid and GrdMain_HtmlRowCreated; each call replaces it with a new
        /// instance, opens it and closes it in the same method.
        /// </summary>
        clsSQLDBOperation objDB;

        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                // A missing UNIKEY makes ToString throw; the catch reports it and the finally
                // block still hides the process window.
                uniqueKey = Request["UNIKEY"].ToString();
                if (!IsPostBack)
                {
                    // The incoming selections are copied into hidden fields only on first load,
                    // and the hidden fields then keep them across postbacks.
                    hdnPropertyIDs.Value = string.IsNullOrEmpty(Request["PROPID"]) ? "" : Request["PROPID"].ToString().Trim();
                    hdnPropertyValues.Value = string.IsNullOrEmpty(Request["PROPVAL"]) ? "" : Request["PROPVAL"].ToString().Trim();
                    hdnDisplayValue.Value = "";
                    FillGrid();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Registered on every request, failed ones included, so the client's processing
                // indicator is always dismissed.
                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        protected void FillGrid()
        {
            try
            {
                GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;
                GrdMain.SettingsText.EmptyDataRow = " ";

                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // Every property is returned unticked with empty value columns; the loop below
                // fills them for preselected IDs, and the row editors read PROPERTYVALUE later.
                DataTable DT = objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,PROPERTYID,PROPERTYNAME,DATATYPE,CAST('' AS NVARCHAR) AS PROPERTYVALUE,CAST('' AS NVARCHAR) AS DTPROPERTYVALUE,DYNAMIC_TAGS FROM PROPERTIES ORDER BY PROPERTYNAME");
                objDB.closeConnection();
                if (hdnPropertyIDs.Value.ToString() != "")
                {
                    // IDs and values are matched by position, for example PROPID "5,9" with
                    // PROPVAL "Red♠Blue" sets row 5 to Red and row 9 to Blue and ticks both; fewer
                    // values than IDs makes arrVal[i] throw, which the catch reports.
                    string[] arrID = hdnPropertyIDs.Value.Split(',');
                    string[] arrVal = hdnPropertyValues.Value.Split('♠');
                    DataRow[] dr;
                    for (short i = 0; i <= arrID.Length - 1; i++)
                    {
                        // An ID with no matching property row is skipped without error.
                        dr = DT.Select("PROPERTYID='" + arrID[i] + "'");
                        if (dr.Length != 0)
                        {
                            dr[0]["PROPERTYVALUE"] = arrVal[i];
                            dr[0]["DTPROPERTYVALUE"] = arrVal[i];
                            dr[0]["FLG"] = true;
                        }
                    }
                }

                GrdMain.DataSource = DT;
                // The session copy lets GrdMain_DataBinding rebind the same rows on later
                // callbacks without querying again; the UNIKEY part keeps separate page instances
                // in one session from sharing data.
                Session["PropertyGridData" + Request["UNIKEY"]] = GrdMain.DataSource;
                GrdMain.DataBind();
                // Row selection is cleared so that only the FLG checkboxes mark chosen rows; the
                // Save callback reads those checkboxes, not the grid selection.
                GrdMain.Selection.UnselectAll();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            // Header, footer and other row types have no editor templates, so they are skipped.
            if (e.RowType != DevExpress.Web.GridViewRowType.Data) return;
            try
            {
                // Each editor gets an ID and client name ending in the visible index;
                // cbPnlMenu_Callback looks editors up as "btnTextEdit_" + i and so on, so these
                // patterns must match.
                ASPxComboBox cmbStatic = GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "cmbStatic") as ASPxComboBox;
                cmbStatic.ID = string.Format("cmbStatic_{0}", e.VisibleIndex);
                cmbStatic.ClientInstanceName = string.Format("_cmbStatic_{0}", e.VisibleIndex);
                cmbStatic.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;

                ASPxButtonEdit btnDateEdit = GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "btnDateEdit") as ASPxButtonEdit;
                btnDateEdit.ID = string.Format("btnDateEdit_{0}", e.VisibleIndex);
                btnDateEdit.ClientInstanceName = string.Format("_btnDateEdit_{0}", e.VisibleIndex);

                ASPxButtonEdit btnTextEdit = GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "btnTextEdit") as ASPxButtonEdit;
                btnTextEdit.ID = string.Format("btnTextEdit_{0}", e.VisibleIndex);
                btnTextEdit.ClientInstanceName = string.Format("_btnTextEdit_{0}", e.VisibleIndex);

                // Only the checkbox's client name is changed; its server ID stays as declared in
                // the template.
                ASPxCheckBox chkAdd = (sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, null, "chkAdd") as ASPxCheckBox;
                chkAdd.ClientInstanceName = "chkAdd" + e.VisibleIndex; ;

                ASPxComboBox cmbDyUser = GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "cmbDyUser") as ASPxComboBox;
                cmbDyUser.ID = string.Format("cmbDyUser_{0}", e.VisibleIndex);
                cmbDyUser.ClientInstanceName = string.Format("_cmbDyUser_{0}", e.VisibleIndex); ;

                // Each case hides the other editors, leaving one visible for the row; TEXT and
                // NUMERIC share the text editor, and a DATATYPE not listed here leaves every
                // editor visible.
                switch (e.GetValue("DATATYPE").ToString().ToUpper())
                {
                    case "TEXT":
                    case "NUMERIC":
                        if (e.GetValue("PROPERTYVALUE").ToString() != "")
                        {
                            btnTextEdit.Text = e.GetValue("PROPERTYVALUE").ToString();
                        }
                        btnDateEdit.ClientVisible = false;
                        cmbStatic.ClientVisible = false;
                        cmbDyUser.ClientVisible = false;
                        break;
                    case "DATE":
                        if (e.GetValue("PROPERTYVALUE").ToString() != "")
                        {
                            btnDateEdit.Text = e.GetValue("PROPERTYVALUE").ToString();
                        }
                        btnTextEdit.ClientVisible = false;
                        cmbStatic.ClientVisible = false;
                        cmbDyUser.ClientVisible = false;
                        break;
                    case "STATIC":
                        btnDateEdit.ClientVisible = false;
                        btnTextEdit.ClientVisible = false;
                        cmbDyUser.ClientVisible = false;

                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        // P1 and P2 are the same column, so each item's value and text are equal,
                        // which lets the Save callback read the combo's Text as the value.
                        DataTable DT = objDB.cmdDataTable("SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID ='" + SqlText(e.GetValue("PROPERTYID")) + "' ORDER BY PROPERTYVALUE");
                        objDB.closeConnection();
                        // A blank item is put first so the user can leave the value empty.
                        DataRow DR = DT.NewRow();
                        DR["PID"] = "-8";
                        DR["P1"] = "";
                        DR["P2"] = "";
                        DT.Rows.InsertAt(DR, 0);
                        cmbStatic.TextField = "P2";
                        cmbStatic.ValueField = "P1";
                        cmbStatic.DataSource = DT;
                        cmbStatic.DataBind();
                        // A preset value selects the item whose P1 matches it.
                        if (e.GetValue("PROPERTYVALUE").ToString() != "")
                        {
                            cmbStatic.Value = e.GetValue("PROPERTYVALUE").ToString();
                        }
                        break;
                    case "EXTERNAL":
                        // No list is bound for EXTERNAL; the preset value is only shown as the
                        // combo's text.
                        if (e.GetValue("PROPERTYVALUE").ToString() != "")
                        {
                            cmbStatic.Text = e.GetValue("PROPERTYVALUE").ToString();
                        }
                        btnDateEdit.ClientVisible = false;
                        btnTextEdit.ClientVisible = false;
                        cmbDyUser.ClientVisible = false;
                        break;
                    case "USERGROUP":
                        btnDateEdit.ClientVisible = false;
                        btnTextEdit.ClientVisible = false;
                        cmbStatic.ClientVisible = false;

                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        DataTable DT1 = new DataTable(e.GetValue("PROPERTYID").ToString());
                        DT1.Columns.Add("ICON", typeof(String));
                        DT1.Columns.Add("UID", typeof(String));
                        DT1.Columns.Add("UNAME", typeof(String));

                        // The row's DYNAMIC_TAGS are passed to the database function, whose rows
                        // supply the ID and NAME columns used below.
                        DataTable DT2 = objDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + SqlText(e.GetValue("DYNAMIC_TAGS")) + "')");

                        for (int i = 0; i <= DT2.Rows.Count - 1; i++)
                        {
                            // IDs starting with "GR" get the group icon; all others, "UR"
                            // included, get the user icon.
                            if (DT2.Rows[i]["ID"].ToString().StartsWith("UR"))
                            {
                                DataRow DR1 = DT1.NewRow();
                                DR1["ICON"] = @"images\WorkFlow\user.png";
                                DR1["UID"] = DT2.Rows[i]["ID"];
                                DR1["UNAME"] = DT2.Rows[i]["NAME"];
                                DT1.Rows.Add(DR1);
                            }
                            else if (DT2.Rows[i]["ID"].ToString().StartsWith("GR"))
                            {
                                DataRow DR1 = DT1.NewRow();
                                DR1["ICON"] = @"images\WorkFlow\group.png";
                                DR1["UID"] = DT2.Rows[i]["ID"];
                                DR1["UNAME"] = DT2.Rows[i]["NAME"];
                                DT1.Rows.Add(DR1);
                            }
                            else
                            {
                                DataRow DR1 = DT1.NewRow();
                                DR1["ICON"] = @"images\WorkFlow\user.png";
                                DR1["UID"] = DT2.Rows[i]["ID"];
                                DR1["UNAME"] = DT2.Rows[i]["NAME"];
                                DT1.Rows.Add(DR1);
                            }
                        }
                        {
                            // A blank entry with UID "999999" is inserted at the top so the user
                            // can choose no user or group.
                            DataRow DR1 = DT1.NewRow();
                            DR1["ICON"] = @"images\WorkFlow\-1.png";
                            DR1["UID"] = "999999";
                            DR1["UNAME"] = "";
                            DT1.Rows.InsertAt(DR1, 0);
                        }

                        cmbDyUser.DataSource = DT1;
                        cmbDyUser.ValueField = "UID";
                        cmbDyUser.TextField = "UNAME";
                        cmbDyUser.ImageUrlField = "ICON";
                        cmbDyUser.DataBind();
                        // The preset is matched against UID, so a value in the form the Save
                        // callback returns for USERGROUP rows, an ID, selects the right entry when
                        // it is passed back in as PROPVAL.
                        if (e.GetValue("PROPERTYVALUE").ToString() != "")
                        {
                            cmbDyUser.Value = e.GetValue("PROPERTYVALUE").ToString();
                        }
                        // The connection stays open while the list is built and is closed only
                        // after binding.
                        objDB.closeConnection();
                        break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView PG = (ASPxGridView)sender;
            // When the grid rebinds during a callback, it uses the table FillGrid cached, so rows
            // and visible indexes stay the same as when the editors were named.
            if (Session["PropertyGridData" + Request["UNIKEY"]] != null)
            {
                GrdMain.DataSource = Session["PropertyGridData" + Request["UNIKEY"]];
            }
        }

        /// <summary>
        /// Only the "Save" parameter does any work; other callback parameters return without
        /// changes.
        /// </summary>
        protected void cbPnlMenu_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            if (e.Parameter == "Save")
            {
                string PROP_IDS = "";
                string PROP_VALUES = "";
                string DSP_VALUE = "";
                string tempval = "";
                // The first ticked row starts the strings and clears blnFirst; later rows add ","
                // to the IDs, "♠" to the values and "; " to the summary, e.g. two rows give "5,9",
                // "Red♠UR12" and "Color = Red; Owner = <full name>".
                bool blnFirst = true;
                ASPxButtonEdit btnEdit;
                ASPxComboBox cmb;
                // The FLG and DTPROPERTYVALUE columns are needed to find the checkbox and the
                // editors inside those columns' templates.
                DevExpress.Web.GridViewDataColumn FLG = GrdMain.Columns["FLG"] as DevExpress.Web.GridViewDataColumn;
                DevExpress.Web.GridViewDataColumn PV = GrdMain.Columns["DTPROPERTYVALUE"] as DevExpress.Web.GridViewDataColumn;
                // A separate connection stays open for the whole loop so USERGROUP rows can look
                // up user and group names.
                clsSQLDBOperation objLookupDB = new clsSQLDBOperation(Common.GetConnStr());
                objLookupDB.OpenConnection();
                // Visible indexes here match the suffixes given in GrdMain_HtmlRowCreated, because
                // both come from the same cached data.
                for (int i = 0; i <= GrdMain.VisibleRowCount - 1; i++)
                {
                    if ((GrdMain.FindRowCellTemplateControl(i, FLG, "CHKADD") as ASPxCheckBox).Checked == true)
                    {
                        switch (GrdMain.GetRowValues(i, "DATATYPE").ToString().ToUpper())
                        {
                            case "TEXT":
                            case "NUMERIC":
                                btnEdit = GrdMain.FindRowCellTemplateControl(i, PV, "btnTextEdit_" + i.ToString()) as ASPxButtonEdit;
                                if (blnFirst == true)
                                {
                                    PROP_IDS = GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = btnEdit.Text.Trim();
                                    tempval = btnEdit.Text.Trim();
                                    DSP_VALUE = GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + btnEdit.Text.Trim();
                                    blnFirst = false;
                                }
                                else
                                {
                                    PROP_IDS = PROP_IDS + "," + GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = PROP_VALUES + "♠" + btnEdit.Text.Trim();
                                    tempval = tempval + "♠" + btnEdit.Text.Trim();
                                    DSP_VALUE = DSP_VALUE + "; " + GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + btnEdit.Text.Trim();
                                }
                                break;
                            case "DATE":
                                btnEdit = GrdMain.FindRowCellTemplateControl(i, PV, "btnDateEdit_" + i.ToString()) as ASPxButtonEdit;
                                if (blnFirst == true)
                                {
                                    PROP_IDS = GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = btnEdit.Text.Trim();
                                    tempval = btnEdit.Text.Trim();
                                    DSP_VALUE = GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + btnEdit.Text.Trim();
                                    blnFirst = false;
                                }
                                else
                                {
                                    PROP_IDS = PROP_IDS + "," + GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = PROP_VALUES + "♠" + btnEdit.Text.Trim();
                                    tempval = tempval + "♠" + btnEdit.Text.Trim();
                                    DSP_VALUE = DSP_VALUE + "; " + GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + btnEdit.Text.Trim();
                                }
                                break;
                            case "STATIC":
                            case "EXTERNAL":
                                // STATIC and EXTERNAL rows both use the cmbStatic editor and take
                                // its text.
                                cmb = GrdMain.FindRowCellTemplateControl(i, PV, "cmbStatic_" + i.ToString()) as ASPxComboBox;
                                if (blnFirst == true)
                                {
                                    PROP_IDS = GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = cmb.Text.Trim();
                                    tempval = cmb.Text.Trim();
                                    DSP_VALUE = GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + tempval;
                                    blnFirst = false;
                                }
                                else
                                {
                                    PROP_IDS = PROP_IDS + "," + GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = PROP_VALUES + "♠" + cmb.Text.Trim();
                                    tempval = tempval + "♠" + cmb.Text.Trim();
                                    DSP_VALUE = DSP_VALUE + "; " + GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + cmb.Text.Trim();
                                }
                                break;
                            case "USERGROUP":
                                // The selected item's value is the UID, so it begins with "UR" or
                                // "GR" for users and groups; the blank "999999" entry matches
                                // neither prefix.
                                cmb = GrdMain.FindRowCellTemplateControl(i, PV, "cmbDyUser_" + i.ToString()) as ASPxComboBox;
                                if (blnFirst == true)
                                {

                                    // For the first USERGROUP row tempval holds the user's full
                                    // name or group name for the display text, then the ID, as
                                    // later rows append cmb.Value, the ID.
                                    if (Convert.ToString(cmb.Value).StartsWith("UR"))
                                    {
                                        // FULLNAME from USERMASTER is used only for the summary
                                        // text.
                                        tempval = objLookupDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(cmb.Value) + "'").ToString();
                                    }
                                    else if (Convert.ToString(cmb.Value).StartsWith("GR"))
                                    {
                                        tempval = objLookupDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(cmb.Value) + "'").ToString();
                                    }
                                    PROP_IDS = GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    PROP_VALUES = cmb.Text.Trim();
                                    DSP_VALUE = GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + tempval;
                                    // The name is replaced by the ID here, so the returned values
                                    // hold IDs while the summary holds names.
                                    tempval = Convert.ToString(cmb.Value);
                                    blnFirst = false;
                                }
                                else
                                {
                                    // Stays empty when the value has neither prefix, so the
                                    // summary shows "Name = " with nothing after it.
                                    string strpropval = "";
                                    if (Convert.ToString(cmb.Value).StartsWith("UR"))
                                    {
                                        strpropval = objLookupDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(cmb.Value) + "'").ToString();
                                    }
                                    else if (Convert.ToString(cmb.Value).StartsWith("GR"))
                                    {
                                        strpropval = objLookupDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(cmb.Value) + "'").ToString();
                                    }
                                    PROP_IDS = PROP_IDS + "," + GrdMain.GetRowValues(i, "PROPERTYID").ToString();
                                    // The ID is appended to the returned values, and the looked-up
                                    // name goes into the summary.
                                    tempval = tempval + "♠" + cmb.Value;
                                    PROP_VALUES = PROP_VALUES + "♠" + cmb.Text.Trim();
                                    DSP_VALUE = DSP_VALUE + "; " + GrdMain.GetRowValues(i, "PROPERTYNAME").ToString() + " = " + strpropval;
                                }
                                break;
                        }
                    }
                }
                // The results are written to the hidden fields and sent to the client as cp
                // properties on the callback panel; with no ticked rows all three are empty
                // strings.
                hdnPropertyIDs.Value = PROP_IDS;
                hdnPropertyValues.Value = tempval;
                hdnDisplayValue.Value = DSP_VALUE;
                cbPnlMenu.JSProperties["cpPropertyIDs"] = PROP_IDS;
                cbPnlMenu.JSProperties["cpPropertyValues"] = tempval;
                cbPnlMenu.JSProperties["cpDisplayValue"] = DSP_VALUE;
                objLookupDB.closeConnection();
            }
        }
    }
}
