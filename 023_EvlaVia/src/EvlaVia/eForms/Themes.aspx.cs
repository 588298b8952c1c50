/*
 * Manages e-form themes through one page: it lists them in idThemesList and handles save, update,
 * delete, duplicate and refresh postbacks. Each postback action is chosen by the text of the
 * __EVENTARGUMENT value. Name checks compare the incoming name, ignoring case, with the theme
 * table cached in Session["ThemeList"] by FillThemes. All writes go through the WEBEFORM_THEMES
 * stored procedure with different INTID values, and theme data is stored HTML-encoded. After each
 * write the list is rebound and the affected theme is selected again.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using JalraVex;
using Newtonsoft.Json;
using GalbeRio;
using DBOperation;
using System.ServiceModel;
namespace EvlaVia.eForms
{
    public partial class Themes : System.Web.UI.Page
    {
        /// <summary>
        /// Table bound to idThemesList on the latest FillThemes call; the same table is cached in
        /// session.
        /// </summary>
        private DataTable dt;
        /// <summary>
        /// ThemeName and ThemeData are filled from the postback argument before SaveThemeData or
        /// UpdateThemeData runs, and those methods read them from these fields.
        /// </summary>
        private string ThemeName = "";
        private string ThemeData = "";
        private string ConString = Common.GetConnStr();
        public string ThemeHTMLData = "";

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // Only the first load binds the list here; each postback action that changes
                    // data rebinds it itself.
                    FillThemes();
                }
                else
                {
                    if (Convert.ToString(Request[postEventArgumentID]).Contains("SAVETHEME♦♦"))
                    {
                        // "SAVETHEME♦♦Blue♦css…" becomes ["Blue", "css…"]. Only the first two
                        // parts are used, so anything after a further ♦ is dropped, and a missing
                        // second part throws.
                        string[] myParam = (Request[postEventArgumentID]).Replace("SAVETHEME♦♦", "").Split(new[] { "♦" }, StringSplitOptions.None);
                        ThemeName = myParam[0].ToString();
                        ThemeData = myParam[1].ToString();
                        DataTable dtb = new DataTable();
                        dtb = (DataTable)Session["ThemeList"];
                        // A new theme whose name matches any cached name, ignoring case, is
                        // rejected. For example, "blue" clashes with "Blue".
                        for (int iCtr = 0; iCtr < dtb.Rows.Count; iCtr++)
                        {
                            if (dtb.Rows[iCtr]["THEMENAME"].ToString().ToUpper() == ThemeName.ToUpper())
                            {
                                // On a name clash, the client hides the delete and duplicate
                                // buttons, and nothing is saved.
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Theme with same name already exists.'); $('#idDelThemes,#idDupThemes').removeClass('show').addClass('hide');", true);
                                return;
                            }
                        }
                        SaveThemeData();
                        // After a save, the delete and duplicate buttons are shown, since the new
                        // theme is now selected.
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Saved successfully');$('#idDelThemes,#idDupThemes').removeClass('hide').addClass('show');", true);
                        UpdatePanel1.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("UPDATETHEME♦♦"))
                    {
                        int iFlag = 0;
                        string[] myParam = (Request[postEventArgumentID]).Replace("UPDATETHEME♦♦", "").Split(new[] { "♦" }, StringSplitOptions.None);
                        ThemeName = myParam[0].ToString();
                        ThemeData = myParam[1].ToString();
                        DataTable dtb = new DataTable();
                        dtb = (DataTable)Session["ThemeList"];
                        // Keeping the selected theme's own name, ignoring case, needs no
                        // uniqueness check. Only a rename is checked against the cached list.
                        if (idThemesList.Items[idThemesList.SelectedIndex].Text.ToString().ToUpper() == ThemeName.ToUpper())
                        {
                            UpdateThemeData();
                            ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Saved successfully')", true);
                        }
                        else
                        {
                            // A rename that matches any cached theme name, including its own, is
                            // refused and nothing is written.
                            for (int iCtr = 0; iCtr < dtb.Rows.Count; iCtr++)
                            {
                                if (dtb.Rows[iCtr]["THEMENAME"].ToString().ToUpper() == ThemeName.ToUpper())
                                {
                                    iFlag = 1;
                                    ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Theme with same name already exists.')", true);
                                    return;
                                }
                                else
                                { iFlag = 0; }
                            }
                            if (iFlag == 0)
                            {
                                UpdateThemeData();
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Saved successfully')", true);
                            }
                        }
                        UpdatePanel1.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]) == "DELETETHEME")
                    {
                        // Delete passes INTID 2 with the selected theme's id and null name and
                        // data.
                        DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                        ArrayList arlEffectiveColumnNames = new ArrayList();
                        ArrayList arlEffectiveValues = new ArrayList();
                        arlEffectiveColumnNames.Add("INTID");
                        arlEffectiveValues.Add(2);
                        arlEffectiveColumnNames.Add("THEMEID");
                        arlEffectiveValues.Add(idThemesList.Value);
                        arlEffectiveColumnNames.Add("THEMENAME");
                        arlEffectiveValues.Add(DBNull.Value);

                        arlEffectiveColumnNames.Add("THEMEDATA");
                        arlEffectiveValues.Add(DBNull.Value);
                        ObjclsSQLDBOperation.storeProcedureNonQuery("WEBEFORM_THEMES", arlEffectiveColumnNames, arlEffectiveValues);

                        FillThemes();
                        // After deleting, the list is rebound with "Create New.." selected first,
                        // and the client hides the delete and duplicate buttons.
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Deleted successfully');$('#idDelThemes,#idDupThemes').removeClass('show').addClass('hide');", true);
                        UpdatePanel1.Update();

                    }
                    else if (Convert.ToString(Request[postEventArgumentID]).Contains("GETTHEMEDATA♦♦"))
                    {
                        // The GETTHEMEDATA action makes no server-side change and only refreshes
                        // UpdatePanel1.
                        UpdatePanel1.Update();
                    }
                    else if (Convert.ToString(Request[postEventArgumentID]) == "CREATEDUPLICATETHEME")
                    {

                        // Duplicating passes INTID 3 with the selected id. THEMEID uses direction
                        // 3, and the first output entry is read back as the id of the copy.
                        DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                        ArrayList arlEffectiveColumnNames = new ArrayList();
                        ArrayList arlEffectiveValues = new ArrayList();
                        ArrayList arlEffectiveDirection = new ArrayList();
                        ArrayList arlEffectiveDataType = new ArrayList();
                        ArrayList arOutputColSize = new ArrayList();
                        ArrayList outputArrayList = new ArrayList();
                        arlEffectiveColumnNames.Add("INTID");
                        arlEffectiveValues.Add(3);
                        arlEffectiveDirection.Add(1);
                        arlEffectiveDataType.Add(SqlDbType.Int);
                        arOutputColSize.Add(10);
                        arlEffectiveColumnNames.Add("THEMEID");
                        arlEffectiveValues.Add(idThemesList.Value);
                        arlEffectiveDirection.Add(3);
                        arlEffectiveDataType.Add(SqlDbType.VarChar);
                        arOutputColSize.Add(10);
                        arlEffectiveColumnNames.Add("THEMENAME");
                        arlEffectiveValues.Add(DBNull.Value);
                        arlEffectiveDirection.Add(1);
                        arlEffectiveDataType.Add(SqlDbType.NVarChar);
                        arOutputColSize.Add(10);

                        arlEffectiveColumnNames.Add("THEMEDATA");
                        arlEffectiveValues.Add(DBNull.Value);
                        arlEffectiveDirection.Add(1);
                        arlEffectiveDataType.Add(SqlDbType.NVarChar);
                        arOutputColSize.Add(10);
                        ObjclsSQLDBOperation.storeProcedureNonQuery("WEBEFORM_THEMES", arlEffectiveColumnNames, arlEffectiveValues, arlEffectiveDirection, ref outputArrayList, arlEffectiveDataType, arOutputColSize);
                        // The list must be rebound before the new id is assigned, so that the copy
                        // is already an item that the value can select.
                        FillThemes();
                        string strnewRecordNewID = System.Convert.ToString(outputArrayList[0]);
                        idThemesList.Value = strnewRecordNewID.ToString();
                        // The copy's name is read from the newly selected item and
                        // JavaScript-encoded before it is written into #idThemeName.
                        ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "DisplayMessages('Copied successfully');$('#idThemeName').val('" + HttpUtility.JavaScriptStringEncode(idThemesList.Items[idThemesList.SelectedIndex].Text.ToString()) + "')", true);
                        arOutputColSize.Clear();
                        arlEffectiveDataType.Clear();
                        arOutputColSize.Clear();
                        arlEffectiveColumnNames.Clear();
                        arlEffectiveValues.Clear();
                        UpdatePanel1.Update();


                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Inserts a new theme with INTID 0. THEMEID goes in as null with direction 2, and the
        /// first output entry is taken as the new id. ThemeName and ThemeData must already be set.
        /// </summary>
        private void SaveThemeData()
        {
            try
            {
                DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList arlEffectiveColumnNames = new ArrayList();
                ArrayList arlEffectiveValues = new ArrayList();
                ArrayList arlEffectiveDirection = new ArrayList();
                ArrayList arlEffectiveDataType = new ArrayList();
                ArrayList arOutputColSize = new ArrayList();
                ArrayList outputArrayList = new ArrayList();
                arlEffectiveColumnNames.Add("INTID");
                arlEffectiveValues.Add(0);
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.Int);
                arOutputColSize.Add(10);
                arlEffectiveColumnNames.Add("THEMEID");
                arlEffectiveValues.Add(DBNull.Value);
                arlEffectiveDirection.Add(2);
                arlEffectiveDataType.Add(SqlDbType.VarChar);
                arOutputColSize.Add(10);
                arlEffectiveColumnNames.Add("THEMENAME");
                arlEffectiveValues.Add(ThemeName);
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.NVarChar);
                // Sizes are the actual string lengths. For the data this is the length after HTML
                // encoding, which can exceed the raw length, for example '<' becoming "&lt;".
                arOutputColSize.Add(ThemeName.ToString().Length);

                arlEffectiveColumnNames.Add("THEMEDATA");
                // The data is stored HTML-encoded. Success.aspx decodes it before reading the
                // colours from it.
                arlEffectiveValues.Add(Server.HtmlEncode(ThemeData));
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.NVarChar);
                arOutputColSize.Add(Server.HtmlEncode(ThemeData).ToString().Length);
                ObjclsSQLDBOperation.storeProcedureNonQuery("WEBEFORM_THEMES", arlEffectiveColumnNames, arlEffectiveValues, arlEffectiveDirection, ref outputArrayList, arlEffectiveDataType, arOutputColSize);
            
                // The list is rebound first so that the newly inserted theme exists as an item
                // when it is selected below.
                FillThemes();
                string strnewRecordNewID = System.Convert.ToString(outputArrayList[0]);
                idThemesList.Value = strnewRecordNewID.ToString();
                arOutputColSize.Clear();
                arlEffectiveDataType.Clear();
                arOutputColSize.Clear();
                arlEffectiveColumnNames.Clear();
                arlEffectiveValues.Clear();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Updates the selected theme with INTID 1, passing its id, the new name and the encoded
        /// data.
        /// </summary>
        private void UpdateThemeData()
        {
            try
            {
                DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList arlEffectiveColumnNames = new ArrayList();
                ArrayList arlEffectiveValues = new ArrayList();
                ArrayList arlEffectiveDirection = new ArrayList();
                ArrayList arlEffectiveDataType = new ArrayList();
                ArrayList arOutputColSize = new ArrayList();
                ArrayList outputArrayList = new ArrayList();
                arlEffectiveColumnNames.Add("INTID");
                arlEffectiveValues.Add(1);
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.Int);
                arOutputColSize.Add(10);
                arlEffectiveColumnNames.Add("THEMEID");
                arlEffectiveValues.Add(idThemesList.Value);
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.VarChar);
                arOutputColSize.Add(10);
                arlEffectiveColumnNames.Add("THEMENAME");
                arlEffectiveValues.Add(ThemeName);
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.NVarChar);
                arOutputColSize.Add(ThemeName.ToString().Length);

                arlEffectiveColumnNames.Add("THEMEDATA");
                arlEffectiveValues.Add(Server.HtmlEncode(ThemeData).ToString());
                arlEffectiveDirection.Add(1);
                arlEffectiveDataType.Add(SqlDbType.NVarChar);
                arOutputColSize.Add(Server.HtmlEncode(ThemeData).ToString().Length);
                ObjclsSQLDBOperation.storeProcedureNonQuery("WEBEFORM_THEMES", arlEffectiveColumnNames, arlEffectiveValues, arlEffectiveDirection, ref outputArrayList, arlEffectiveDataType, arOutputColSize);
                // The selected id is captured before FillThemes, because rebinding resets the
                // selection, and it is then restored.
                string strnewRecordNewID = idThemesList.Value;
                FillThemes();
                idThemesList.Value = strnewRecordNewID;
                arOutputColSize.Clear();
                arlEffectiveDataType.Clear();
                arOutputColSize.Clear();
                arlEffectiveColumnNames.Clear();
                arlEffectiveValues.Clear();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Reads every theme, using INTID 0 with a null THEMEID. On error it reports through
        /// Common.Error_Display and returns null instead of throwing.
        /// </summary>
        public DataTable GetAllThemes()
        {
            DBOperation.clsSQLDBOperation ObjclsSQLDBOperation = new DBOperation.clsSQLDBOperation(ConString);
            ArrayList arlEffectiveColumnNames = new ArrayList();
            ArrayList arlEffectiveValues = new ArrayList();
            try
            {
                arlEffectiveColumnNames = new ArrayList();
                arlEffectiveValues = new ArrayList();
                arlEffectiveColumnNames.Add("INTID");
                arlEffectiveValues.Add(0);
                arlEffectiveColumnNames.Add("THEMEID");
                arlEffectiveValues.Add(DBNull.Value);

                return ObjclsSQLDBOperation.storeProcedureDataTable("WEBEFORM_GETTHEMEDATA", arlEffectiveColumnNames, arlEffectiveValues, null);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                arlEffectiveColumnNames = null;
                arlEffectiveValues = null;
            }
        }
        private void FillThemes()
        {
            try
            {
                dt = new DataTable();
                // A null result is replaced by an empty table, so binding still works and the list
                // shows only "Create New..".
                dt = GetAllThemes() ?? new DataTable();
                idThemesList.DataSource = dt;
                idThemesList.DataTextField = "THEMENAME";
                idThemesList.DataValueField = "THEMEID";
                idThemesList.DataBind();
                // The "Create New.." entry with value "0" is inserted after binding, so it stays
                // first whatever themes exist.
                idThemesList.Items.Insert(0, new ListItem("Create New..", "0"));
                // The cached table is what the save and update handlers check names against on
                // later postbacks.
                Session["ThemeList"] = dt;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
